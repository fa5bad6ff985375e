/*
 * Declares how .NET code calls a COM object through the dual interface EpsonFPControl___v10.
 * Nothing here executes: the runtime callable wrapper turns each call into a call on the server
 * and marshals arguments as the attributes say, with strings as BSTR, decimals as CURRENCY and
 * object results as VARIANT. Most methods take short arguments and return a short. Most properties
 * are get-only with a Last prefix, next to a few read-write settings such as Settings, COMPort,
 * Retry and TimeoutOP. Declaration order, signatures, DispIds and the Guid must match the server's
 * type library exactly, so members cannot be reordered, removed or retyped here alone.
 */
[assembly: System.Reflection.AssemblyVersionAttribute("1.19.0.0")]

namespace MelreRa
{
	using System.Runtime.InteropServices;

	/// <summary>
	/// ComImport means the runtime supplies every call. A COM object is cast to this interface, and
	/// the runtime asks it for the Guid below through QueryInterface; if the server does not answer
	/// to that Guid, the cast throws InvalidCastException. No member sets PreserveSig, so a failing
	/// HRESULT from the server is raised as an exception such as COMException. The declared return
	/// type is the value the server hands back as its retval, not the HRESULT.
	/// </summary>
	[System.Runtime.InteropServices.ComImport]
	[System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
	[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
	[System.Runtime.InteropServices.Guid("060E402E-D4CB-4CB8-8F23-41922E97318A")]
	public interface EpsonFPControl___v10
	{
		/// <summary>
		/// The wrapper copies the returned BSTR into a managed string and frees it, so the caller
		/// is left holding nothing unmanaged. ErrorCode is a 32-bit int, wider than the short codes
		/// most other members use. From this member through PortIsOpen, the DispIds rise by one per
		/// member.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809462)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
		string GetLastErrorDescription([System.Runtime.InteropServices.In] short ErrorLevel, [System.Runtime.InteropServices.In] int ErrorCode);

		/// <summary>
		/// The server's retval comes back as the short result; the wrapper consumes the HRESULT, so
		/// a failed call throws instead of returning. CodOpr comes first here and in most of the op
		/// methods that follow. An int variable passed for it needs an explicit cast to short.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809463)]
		short opApriCassetto([System.Runtime.InteropServices.In] short CodOpr);

		/// <summary>
		/// TipoCarta is an enum and is marshaled as its underlying integer. An explicitly cast
		/// number such as (enumEPS_PAPER)7 therefore reaches the server unchanged, even if no named
		/// member of the enum has that value.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809464)]
		short opAlzoCarta([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] enumEPS_PAPER TipoCarta);

		/// <summary>
		/// Currency marshaling turns the decimal into an OLE CURRENCY, a 64-bit integer counting
		/// ten-thousandths, so 12.50M is sent as 125000. Digits past the fourth decimal place
		/// cannot be carried. Amounts beyond about ±922,337,203,685,477.58 cannot be represented in
		/// CURRENCY at all.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809465)]
		short opAssegno([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoAssegno);

		[System.Runtime.InteropServices.DispId(1610809466)]
		short opAttivazioneEuro([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809467)]
		short opBloccoTastiera([System.Runtime.InteropServices.In] short CodOpr);

		/// <summary>
		/// The default of 0.0000M is compiled into each calling site, so a call written as
		/// opContante(op) passes zero. Changing the default here has no effect on a caller until
		/// that caller is recompiled. The four decimal places match the scale CURRENCY can carry.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809468)]
		short opContante([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Importo = 0.0000M);

		/// <summary>
		/// NValuta sits between the operator code and the amount, so a positional call has to
		/// supply it before ImportoValuta. The amount is optional, just like Importo in opContante.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809469)]
		short opContanteVal([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NValuta, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoValuta = 0.0000M);

		[System.Runtime.InteropServices.DispId(1610809470)]
		short opCorr([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809471)]
		short opCredCC([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NCartaCC);

		/// <summary>
		/// The marshaler passes the whole DescRiga string as a BSTR of UTF-16 characters without
		/// trimming it. Font goes over as a raw short, and no enum limits its range.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809472)]
		short opDatiSNoFisc([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short Font, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescRiga);

		[System.Runtime.InteropServices.DispId(1610809473)]
		short opDescAgg([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Descr);

		/// <summary>
		/// Unlike its neighbours, this method returns a VARIANT. The wrapper converts it to a boxed
		/// managed value chosen by the variant type: VT_I2 becomes a boxed short, VT_BSTR a string,
		/// and VT_EMPTY null. Test the result's type before using it, because a direct cast to
		/// short throws InvalidCastException when the server sends a different variant type.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809474)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
		object opEndSNoFisc([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809475)]
		short opIniSNoFisc([System.Runtime.InteropServices.In] short CodOpr);

		/// <summary>
		/// NumVisore and Cursore are optional and default to zero at the call site. Optional
		/// parameters can only be skipped from the right, so giving Cursore without NumVisore needs
		/// a named argument such as Cursore: 3. DisplayText, further down, takes the same four
		/// kinds of argument in the same order.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809476)]
		short opMsgVisoreCortesia([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Descr, [System.Runtime.InteropServices.In] short NumVisore = 0, [System.Runtime.InteropServices.In] short Cursore = 0);

		/// <summary>
		/// Only their order tells these two shorts apart, so swapping NumConf and Conf compiles
		/// without warning. SetConfigurazion, later in the interface, has the same shape.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809477)]
		short opProgConf([System.Runtime.InteropServices.In] short NumConf, [System.Runtime.InteropServices.In] short Conf);

		[System.Runtime.InteropServices.DispId(1610809478)]
		short opProgCredCC([System.Runtime.InteropServices.In] short NCartaCC, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescCartaCC);

		/// <summary>
		/// The date and time are sent as five separate shorts: day first, year third, and no
		/// seconds. Nothing on the managed side checks them, so a day of 31 with a month of 2
		/// reaches the server as given. SetDate, near the end, takes the same five values in the
		/// same order.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809479)]
		short opProgDataOra([System.Runtime.InteropServices.In] short Giorno, [System.Runtime.InteropServices.In] short Mese, [System.Runtime.InteropServices.In] short Anno, [System.Runtime.InteropServices.In] short Ore, [System.Runtime.InteropServices.In] short Minuti);

		[System.Runtime.InteropServices.DispId(1610809480)]
		short opProgFlag([System.Runtime.InteropServices.In] short NumFlag, [System.Runtime.InteropServices.In] short Flag);

		/// <summary>
		/// PerOpr is a single-precision float with about seven significant digits, so a value such
		/// as 0.1 is stored as 0.100000001490116. The short CodOprSegr sits between the BSTR
		/// description and that float.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809481)]
		short opProgOpr([System.Runtime.InteropServices.In] short NumeroOperatore, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescOpr, [System.Runtime.InteropServices.In] short CodOprSegr, [System.Runtime.InteropServices.In] float PerOpr);

		/// <summary>
		/// This call takes eleven positional arguments: four CURRENCY (Prezzo1, Prezzo2, Prezzo3
		/// and Limite), five short and two BSTR. A slip between neighbouring shorts still compiles,
		/// so named arguments are the safer way to call it. SetDepartment, further down, has the
		/// same eleven types in the same order. The get-only properties LastNReparto through
		/// LastUMFattura carry the same names as these parameters.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809482)]
		short opProgReparto([System.Runtime.InteropServices.In] short NReparto, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescReparto, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo2, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo3, [System.Runtime.InteropServices.In] short Item, [System.Runtime.InteropServices.In] short NTassaRep, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Limite, [System.Runtime.InteropServices.In] short GruppoStampa, [System.Runtime.InteropServices.In] short SuperGruppoMerceologico, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string UMFattura);

		[System.Runtime.InteropServices.DispId(1610809483)]
		short opProgRigaInt([System.Runtime.InteropServices.In] short NRigaInt, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescInt);

		/// <summary>
		/// Aliquota is a float. A whole value such as 22 is stored exactly, but 4.1 is stored as
		/// 4.099999904632568 when widened to double.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809484)]
		short opProgTassa([System.Runtime.InteropServices.In] short NTassa, [System.Runtime.InteropServices.In] float Aliquota);

		/// <summary>
		/// ValoreTicket is CURRENCY like the other amounts, so it carries at most four decimal
		/// places. The short NTipoTicket and the BSTR DescTicket come before it.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809485)]
		short opProgTicket([System.Runtime.InteropServices.In] short NTipoTicket, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescTicket, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ValoreTicket);

		/// <summary>
		/// ValoreValuta is a double rather than CURRENCY. It keeps about 15 significant digits and
		/// is not held to four decimal places, so 1.23456789 reaches the server intact here. Passed
		/// where Currency is declared, the same value would be cut to four places.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809486)]
		short opProgValuta([System.Runtime.InteropServices.In] short NValuta, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescValuta, [System.Runtime.InteropServices.In] double ValoreValuta);

		[System.Runtime.InteropServices.DispId(1610809487)]
		short opProgTipoRigaInt([System.Runtime.InteropServices.In] short NumRiga, [System.Runtime.InteropServices.In] short TipoStampa);

		/// <summary>
		/// The opRead methods in this block take at most one short and return a short, with no ref
		/// or out parameter. Any data beyond that short can therefore reach the caller only through
		/// some other member.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809488)]
		short opReadConf([System.Runtime.InteropServices.In] short NumConf);

		[System.Runtime.InteropServices.DispId(1610809489)]
		short opReadCredCC([System.Runtime.InteropServices.In] short NCartaCC);

		[System.Runtime.InteropServices.DispId(1610809490)]
		short opReadDataOra();

		[System.Runtime.InteropServices.DispId(1610809491)]
		short opReadFlag([System.Runtime.InteropServices.In] short NumFlag);

		/// <summary>
		/// This method takes the operator code where its neighbours take a table index, so CodOpr
		/// is its sole argument.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809492)]
		short opReadMatrFisc([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809493)]
		short opReadOpr([System.Runtime.InteropServices.In] short NumeroOperatore);

		[System.Runtime.InteropServices.DispId(1610809494)]
		short opReadReparto([System.Runtime.InteropServices.In] short NReparto);

		[System.Runtime.InteropServices.DispId(1610809495)]
		short opReadTassa([System.Runtime.InteropServices.In] short NTassa);

		[System.Runtime.InteropServices.DispId(1610809496)]
		short opReadTicket([System.Runtime.InteropServices.In] short NTipoTicket);

		[System.Runtime.InteropServices.DispId(1610809497)]
		short opReadValuta([System.Runtime.InteropServices.In] short NValuta);

		[System.Runtime.InteropServices.DispId(1610809498)]
		short opReadTipoRigaInt([System.Runtime.InteropServices.In] short NumRiga);

		/// <summary>
		/// TipoPrezzo defaults to 1 and CodProd to a string made only of '0' characters; both
		/// defaults are compiled into callers. Because optional parameters are skipped from the
		/// right, passing CodProd positionally means passing TipoPrezzo too, unless a named
		/// argument is used. The default CodProd is a non-null BSTR, so the server receives those
		/// characters whenever a caller leaves it out.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809499)]
		short opReparto([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.In] short Rep, [System.Runtime.InteropServices.In] short TipoPrezzo = 1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		[System.Runtime.InteropServices.DispId(1610809500)]
		short opRepartoPercPlus([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] float PercReparto);

		[System.Runtime.InteropServices.DispId(1610809501)]
		short opRepartoPercMinus([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] float PercReparto);

		/// <summary>
		/// Qta is a short, so whole quantities top out at 32767. Apart from Qta inserted after
		/// DescProd, the parameter list matches opReparto, defaults included.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809502)]
		short opRepartoQInt([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.In] short Qta, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.In] short Rep, [System.Runtime.InteropServices.In] short TipoPrezzo = 1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		/// <summary>
		/// QtaDec is a float with about seven significant digits. A quantity of 1.5 is exact, while
		/// 0.3 arrives as roughly 0.30000001.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809503)]
		short opRepartoQDec([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.In] float QtaDec, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.In] short Rep, [System.Runtime.InteropServices.In] short TipoPrezzo = 1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		/// <summary>
		/// This method has the same parameter list and defaults as opReparto, so a call can switch
		/// between them by changing only the method name. Early-bound callers are told apart by
		/// vtable slot, late-bound callers by DispId.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809504)]
		short opRepartoStorno([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.In] short Rep, [System.Runtime.InteropServices.In] short TipoPrezzo = 1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		[System.Runtime.InteropServices.DispId(1610809505)]
		short opRepartoStornoQDec([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.In] float QtaDec, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.In] short Rep, [System.Runtime.InteropServices.In] short TipoPrezzo = 1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		[System.Runtime.InteropServices.DispId(1610809506)]
		short opRepartoStornoQInt([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.In] short Qta, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.In] short Rep, [System.Runtime.InteropServices.In] short TipoPrezzo = 1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		/// <summary>
		/// opRepartoReso, opRepartoResoQInt and opRepartoResoQDec take the same parameters as the
		/// three storno methods above, except that opRepartoResoQDec passes Rep by reference.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809507)]
		short opRepartoReso([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.In] short Rep, [System.Runtime.InteropServices.In] short TipoPrezzo = 1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		[System.Runtime.InteropServices.DispId(1610809508)]
		short opRepartoResoQInt([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.In] short Qta, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.In] short Rep, [System.Runtime.InteropServices.In] short TipoPrezzo = 1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		/// <summary>
		/// Here Rep is passed by reference as [In, Out], unlike the by-value Rep of every other
		/// opReparto variant. The caller must pass a short variable with ref, because a literal
		/// does not compile. Whatever value the server leaves in Rep is copied back into that
		/// variable when the call returns.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809509)]
		short opRepartoResoQDec([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.In] float QtaDec, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref short Rep, [System.Runtime.InteropServices.In] short TipoPrezzo = 1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		[System.Runtime.InteropServices.DispId(1610809510)]
		short opRiavvioStampaDaFineCarta([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809511)]
		short opRigheAgg([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NRiga, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescRiga);

		[System.Runtime.InteropServices.DispId(1610809512)]
		short opRistampaScontr([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809513)]
		short opSBloccoTastiera([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809514)]
		short opSubTot([System.Runtime.InteropServices.In] short CodOpr);

		/// <summary>
		/// Importo is sent as CURRENCY. opSubTotPercPlus and opSubTotPercMinus below take float
		/// percentages instead, while opSubTotValPlus, later on, takes CURRENCY again.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809515)]
		short opSubTotAbbuono([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Importo);

		/// <summary>
		/// Perc is a float, so 10 is sent exactly but 12.3 is not. opSubTotPercMinus below has an
		/// identical signature, so only the method chosen tells the two apart.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809516)]
		short opSubTotPercPlus([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] float Perc);

		[System.Runtime.InteropServices.DispId(1610809517)]
		short opSubTotPercMinus([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] float Perc);

		[System.Runtime.InteropServices.DispId(1610809518)]
		short opTicket([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NTipoTicket, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ValoreTicket);

		[System.Runtime.InteropServices.DispId(1610809519)]
		short opVoidTot([System.Runtime.InteropServices.In] short CodOpr);

		/// <summary>
		/// The opXTot and opZTot methods below take the operator code and, for some, an operator or
		/// department number, all as shorts. X and Z pairs with the same parameter list, such as
		/// opXTotOprGior and opZTotOprGior, differ only in vtable slot and DispId.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809520)]
		short opXTotFinGior([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809521)]
		short opXTotFinPer([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809522)]
		short opXTotOprGior([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NumeroOperatore);

		[System.Runtime.InteropServices.DispId(1610809523)]
		short opXTotOprPer([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NumeroOperatore);

		[System.Runtime.InteropServices.DispId(1610809524)]
		short opXTotOreGior([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809525)]
		short opXTotOrePer([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809526)]
		short opXTotRepGior([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NumeroReparto);

		[System.Runtime.InteropServices.DispId(1610809527)]
		short opXTotRepPer([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NumeroReparto);

		[System.Runtime.InteropServices.DispId(1610809528)]
		short opZChiusuraFisc([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809529)]
		short opZTotFinGior([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809530)]
		short opZTotOreGior([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809531)]
		short opZTotOprGior([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NumeroOperatore);

		[System.Runtime.InteropServices.DispId(1610809532)]
		short opZTotFinPer([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809533)]
		short opZTotOrePer([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809534)]
		short opZTotOprPer([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NumeroOperatore);

		[System.Runtime.InteropServices.DispId(1610809535)]
		short opZFiscMem([System.Runtime.InteropServices.In] short CodOpr);

		/// <summary>
		/// The void result means the server returns no retval here. Success is silent, and a
		/// failing HRESULT from PortOpen or PortClose surfaces as an exception, because there is no
		/// return value to carry a code.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809536)]
		void PortOpen();

		[System.Runtime.InteropServices.DispId(1610809537)]
		void PortClose();

		/// <summary>
		/// The VARIANT_BOOL result is mapped to bool, with 0 becoming false and any nonzero value
		/// true.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809538)]
		bool PortIsOpen();

		/// <summary>
		/// A read-write property takes two vtable slots, get then set, and both share one DispId;
		/// IDispatch tells them apart by the property-get or property-put flag. The setter's string
		/// is sent as a newly allocated BSTR. The getter's BSTR is copied into a managed string and
		/// freed by the marshaler.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027139)]
		string Settings { [System.Runtime.InteropServices.DispId(1745027139)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; [System.Runtime.InteropServices.DispId(1745027139)] [param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] set; }

		/// <summary>
		/// COMPort is a short, so only values from -32768 to 32767 can be set or read.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027138)]
		short COMPort { [System.Runtime.InteropServices.DispId(1745027138)] get; [System.Runtime.InteropServices.DispId(1745027138)] [param: System.Runtime.InteropServices.In] set; }

		/// <summary>
		/// EuroSettings is read-write and typed as an enum, so it is marshaled as the enum's
		/// underlying integer in both directions.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027137)]
		enumEPS_EUROSETTINGS EuroSettings { [System.Runtime.InteropServices.DispId(1745027137)] get; [System.Runtime.InteropServices.DispId(1745027137)] [param: System.Runtime.InteropServices.In] set; }

		/// <summary>
		/// From here to Revision, every property is get-only, so each takes one vtable slot and
		/// assigning to any of them does not compile. Their DispIds fall by one per property, from
		/// 1745027136 down to 1745027072.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027136)]
		short LastEERR { [System.Runtime.InteropServices.DispId(1745027136)] get; }

		[System.Runtime.InteropServices.DispId(1745027135)]
		short LastOP { [System.Runtime.InteropServices.DispId(1745027135)] get; }

		[System.Runtime.InteropServices.DispId(1745027134)]
		short LastOPCode { [System.Runtime.InteropServices.DispId(1745027134)] get; }

		[System.Runtime.InteropServices.DispId(1745027133)]
		string LastCodProd { [System.Runtime.InteropServices.DispId(1745027133)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027132)]
		float LastQta { [System.Runtime.InteropServices.DispId(1745027132)] get; }

		[System.Runtime.InteropServices.DispId(1745027131)]
		short LastTipoPre { [System.Runtime.InteropServices.DispId(1745027131)] get; }

		/// <summary>
		/// A CURRENCY value coming back is rescaled into a decimal with four decimal places, so a
		/// raw 125000 from the server reads as 12.5000M. LastImp, LastSubT and the other Currency
		/// getters behave the same way.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027130)]
		decimal LastPre { [System.Runtime.InteropServices.DispId(1745027130)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027129)]
		decimal LastImp { [System.Runtime.InteropServices.DispId(1745027129)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027128)]
		decimal LastImportoValuta { [System.Runtime.InteropServices.DispId(1745027128)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027127)]
		short LastRep { [System.Runtime.InteropServices.DispId(1745027127)] get; }

		[System.Runtime.InteropServices.DispId(1745027126)]
		decimal LastSubT { [System.Runtime.InteropServices.DispId(1745027126)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027125)]
		float LastPerc { [System.Runtime.InteropServices.DispId(1745027125)] get; }

		[System.Runtime.InteropServices.DispId(1745027124)]
		decimal LastTotFisc { [System.Runtime.InteropServices.DispId(1745027124)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027123)]
		decimal LastTotNFisc { [System.Runtime.InteropServices.DispId(1745027123)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027122)]
		short LastGG { [System.Runtime.InteropServices.DispId(1745027122)] get; }

		[System.Runtime.InteropServices.DispId(1745027121)]
		short LastMM { [System.Runtime.InteropServices.DispId(1745027121)] get; }

		[System.Runtime.InteropServices.DispId(1745027120)]
		decimal LastNettoPrecedente { [System.Runtime.InteropServices.DispId(1745027120)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027119)]
		short LastAA { [System.Runtime.InteropServices.DispId(1745027119)] get; }

		[System.Runtime.InteropServices.DispId(1745027118)]
		short LastHH { [System.Runtime.InteropServices.DispId(1745027118)] get; }

		[System.Runtime.InteropServices.DispId(1745027117)]
		short LastMin { [System.Runtime.InteropServices.DispId(1745027117)] get; }

		/// <summary>
		/// An OLE DATE arrives as a double counting days from a fixed day zero, with the time of
		/// day as the fraction. The marshaler converts it the way DateTime.FromOADate does, so 1.5
		/// means noon on the day after day zero, and the result carries DateTimeKind.Unspecified.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027116)]
		System.DateTime LastDate { [System.Runtime.InteropServices.DispId(1745027116)] get; }

		/// <summary>
		/// LastNumSF and LastNumSNF are 32-bit ints, whereas most counters here are shorts, so
		/// their values can exceed 32767 without wrapping.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027115)]
		int LastNumSF { [System.Runtime.InteropServices.DispId(1745027115)] get; }

		[System.Runtime.InteropServices.DispId(1745027114)]
		int LastNumSNF { [System.Runtime.InteropServices.DispId(1745027114)] get; }

		[System.Runtime.InteropServices.DispId(1745027113)]
		decimal LastRim { [System.Runtime.InteropServices.DispId(1745027113)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027112)]
		decimal LastRest { [System.Runtime.InteropServices.DispId(1745027112)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027111)]
		short LastCC { [System.Runtime.InteropServices.DispId(1745027111)] get; }

		[System.Runtime.InteropServices.DispId(1745027110)]
		short LastNumTick { [System.Runtime.InteropServices.DispId(1745027110)] get; }

		[System.Runtime.InteropServices.DispId(1745027109)]
		short LastNValuta { [System.Runtime.InteropServices.DispId(1745027109)] get; }

		[System.Runtime.InteropServices.DispId(1745027108)]
		decimal LastSubTotFisc { [System.Runtime.InteropServices.DispId(1745027108)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027107)]
		decimal LastSubTotNFisc { [System.Runtime.InteropServices.DispId(1745027107)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027106)]
		short LastNReparto { [System.Runtime.InteropServices.DispId(1745027106)] get; }

		[System.Runtime.InteropServices.DispId(1745027105)]
		string LastDescReparto { [System.Runtime.InteropServices.DispId(1745027105)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027104)]
		decimal LastPrezzo1 { [System.Runtime.InteropServices.DispId(1745027104)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027103)]
		decimal LastPrezzo2 { [System.Runtime.InteropServices.DispId(1745027103)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027102)]
		decimal LastPrezzo3 { [System.Runtime.InteropServices.DispId(1745027102)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027101)]
		short LastItem { [System.Runtime.InteropServices.DispId(1745027101)] get; }

		[System.Runtime.InteropServices.DispId(1745027100)]
		short LastNTassaRep { [System.Runtime.InteropServices.DispId(1745027100)] get; }

		[System.Runtime.InteropServices.DispId(1745027099)]
		decimal LastLimite { [System.Runtime.InteropServices.DispId(1745027099)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027098)]
		short LastGruppoStampa { [System.Runtime.InteropServices.DispId(1745027098)] get; }

		[System.Runtime.InteropServices.DispId(1745027097)]
		short LastSuperGruppoMerceologico { [System.Runtime.InteropServices.DispId(1745027097)] get; }

		[System.Runtime.InteropServices.DispId(1745027096)]
		string LastUMFattura { [System.Runtime.InteropServices.DispId(1745027096)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027095)]
		short LastNTassa { [System.Runtime.InteropServices.DispId(1745027095)] get; }

		[System.Runtime.InteropServices.DispId(1745027094)]
		float LastAliquota { [System.Runtime.InteropServices.DispId(1745027094)] get; }

		[System.Runtime.InteropServices.DispId(1745027093)]
		float LastPercReparto { [System.Runtime.InteropServices.DispId(1745027093)] get; }

		[System.Runtime.InteropServices.DispId(1745027092)]
		short LastNCartaCC { [System.Runtime.InteropServices.DispId(1745027092)] get; }

		[System.Runtime.InteropServices.DispId(1745027091)]
		string LastDescCartaCC { [System.Runtime.InteropServices.DispId(1745027091)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027090)]
		short LastNTipoTicket { [System.Runtime.InteropServices.DispId(1745027090)] get; }

		[System.Runtime.InteropServices.DispId(1745027089)]
		string LastDescTicket { [System.Runtime.InteropServices.DispId(1745027089)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027088)]
		decimal LastValoreTicket { [System.Runtime.InteropServices.DispId(1745027088)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027087)]
		string LastDescValuta { [System.Runtime.InteropServices.DispId(1745027087)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		/// <summary>
		/// LastValoreValuta comes back as a double, matching the ValoreValuta parameter of
		/// opProgValuta rather than the CURRENCY used for prices.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027086)]
		double LastValoreValuta { [System.Runtime.InteropServices.DispId(1745027086)] get; }

		[System.Runtime.InteropServices.DispId(1745027085)]
		short LastNumeroOperatore { [System.Runtime.InteropServices.DispId(1745027085)] get; }

		[System.Runtime.InteropServices.DispId(1745027084)]
		string LastDescOpr { [System.Runtime.InteropServices.DispId(1745027084)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027083)]
		short LastCodOprSegr { [System.Runtime.InteropServices.DispId(1745027083)] get; }

		[System.Runtime.InteropServices.DispId(1745027082)]
		float LastPerOpr { [System.Runtime.InteropServices.DispId(1745027082)] get; }

		[System.Runtime.InteropServices.DispId(1745027081)]
		short LastNumFlag { [System.Runtime.InteropServices.DispId(1745027081)] get; }

		[System.Runtime.InteropServices.DispId(1745027080)]
		short LastFlag { [System.Runtime.InteropServices.DispId(1745027080)] get; }

		[System.Runtime.InteropServices.DispId(1745027079)]
		short LastNumConf { [System.Runtime.InteropServices.DispId(1745027079)] get; }

		[System.Runtime.InteropServices.DispId(1745027078)]
		short LastConf { [System.Runtime.InteropServices.DispId(1745027078)] get; }

		[System.Runtime.InteropServices.DispId(1745027077)]
		short LastNumRiga { [System.Runtime.InteropServices.DispId(1745027077)] get; }

		[System.Runtime.InteropServices.DispId(1745027076)]
		short LastTipoStampa { [System.Runtime.InteropServices.DispId(1745027076)] get; }

		[System.Runtime.InteropServices.DispId(1745027075)]
		int LastMatrFisc { [System.Runtime.InteropServices.DispId(1745027075)] get; }

		/// <summary>
		/// Major, Minor and Revision are three separate shorts, each read with its own call into
		/// the COM object. Combining them into one value is left to the caller.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027074)]
		short Major { [System.Runtime.InteropServices.DispId(1745027074)] get; }

		[System.Runtime.InteropServices.DispId(1745027073)]
		short Minor { [System.Runtime.InteropServices.DispId(1745027073)] get; }

		[System.Runtime.InteropServices.DispId(1745027072)]
		short Revision { [System.Runtime.InteropServices.DispId(1745027072)] get; }

		/// <summary>
		/// Method DispIds resume here at 1610809595 rather than continuing from PortIsOpen, and
		/// this block comes after the properties. Vtable slots follow declaration order, not DispId
		/// order, so this method's slot is the one right after Revision's getter. Gaps between
		/// DispIds do no harm as long as they match the server.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809595)]
		short opContanteEntrate([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Importo);

		[System.Runtime.InteropServices.DispId(1610809596)]
		short opContanteUscite([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Importo);

		[System.Runtime.InteropServices.DispId(1610809597)]
		short opContanteConDesc([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NContante, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoContante);

		[System.Runtime.InteropServices.DispId(1610809598)]
		short opMsgPromo([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescrMsg);

		[System.Runtime.InteropServices.DispId(1610809599)]
		short opProgContanteConDesc([System.Runtime.InteropServices.In] short NContante, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescContante);

		[System.Runtime.InteropServices.DispId(1610809600)]
		short opRepartoAbbuono([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoAbbuono);

		/// <summary>
		/// Although this get-only property sits among methods, it still takes the next vtable slot
		/// in declaration order, between opRepartoAbbuono and opScontrino.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027267)]
		short LastNContanteDesc { [System.Runtime.InteropServices.DispId(1745027267)] get; }

		[System.Runtime.InteropServices.DispId(1610809681)]
		short opScontrino([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809682)]
		short opContanteRecCredito([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Importo);

		[System.Runtime.InteropServices.DispId(1610809683)]
		short opAssegnoRecCredito([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoAssegno);

		[System.Runtime.InteropServices.DispId(1610809684)]
		short opAssegnoEntrate([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoAssegno);

		[System.Runtime.InteropServices.DispId(1610809685)]
		short opAssegnoUscite([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoAssegno);

		/// <summary>
		/// The Val variants put an NValuta short before the amount. Of these, opAssegnoVal and the
		/// earlier opContanteVal default the amount to zero; opAssegnoEntrateVal,
		/// opAssegnoUsciteVal, opContanteEntrateVal and opContanteUsciteVal require it.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809686)]
		short opAssegnoEntrateVal([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NValuta, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoValuta);

		[System.Runtime.InteropServices.DispId(1610809687)]
		short opAssegnoUsciteVal([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NValuta, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoValuta);

		[System.Runtime.InteropServices.DispId(1610809688)]
		short opAssegnoVal([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NValuta, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoValuta = 0.0000M);

		/// <summary>
		/// Numero is a 32-bit int, unlike the shorts around it, so values up to 2,147,483,647 can
		/// be passed without a cast.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809689)]
		short opNonCalcola([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] int Numero);

		[System.Runtime.InteropServices.DispId(1610809690)]
		short opContanteEntrateVal([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NValuta, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoValuta);

		[System.Runtime.InteropServices.DispId(1610809691)]
		short opContanteUsciteVal([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NValuta, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoValuta);

		/// <summary>
		/// PartitaIVA, like CodiceFiscale in opCodFiscale below, is passed as a whole BSTR, and no
		/// format or length check happens on this side.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809692)]
		short opPartitaIVA([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string PartitaIVA);

		[System.Runtime.InteropServices.DispId(1610809693)]
		short opCodFiscale([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodiceFiscale);

		/// <summary>
		/// StampaIntestazione is marshaled as VARIANT_BOOL, so true is sent as -1 and false as 0.
		/// SetInvoiceParameters, later on, has the same five parameter types in the same order.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809694)]
		short opProgParFatt([System.Runtime.InteropServices.In] short NumFatt, [System.Runtime.InteropServices.In] short NumRigheTot, [System.Runtime.InteropServices.In] short NumRigheInTesta, [System.Runtime.InteropServices.In] bool StampaIntestazione, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescEsenzione);

		[System.Runtime.InteropServices.DispId(1610809695)]
		short opReadParFatt();

		[System.Runtime.InteropServices.DispId(1610809696)]
		short opReadContDesc([System.Runtime.InteropServices.In] short NContante);

		/// <summary>
		/// The second parameter is named CodPLU here but CodicePLU in the opZTotPLU methods. Their
		/// types and positions match, so the difference matters only to callers using named
		/// arguments.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809697)]
		short opXTotPLUGior([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short CodPLU);

		[System.Runtime.InteropServices.DispId(1610809698)]
		short opXTotPLUPer([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short CodPLU);

		[System.Runtime.InteropServices.DispId(1610809699)]
		short opZTotPLUGior([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short CodicePLU);

		[System.Runtime.InteropServices.DispId(1610809700)]
		short opZTotPLUPer([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short CodicePLU);

		[System.Runtime.InteropServices.DispId(1610809701)]
		short opZFNumPro([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short N1, [System.Runtime.InteropServices.In] short N2);

		/// <summary>
		/// Two dates are passed as six shorts: the start day, month and year, then the end day,
		/// month and year. A four-digit year fits easily under a short's ceiling of 32767. Nothing
		/// on this side checks that the start comes before the end.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809702)]
		short opZFDate([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short DD1, [System.Runtime.InteropServices.In] short MM1, [System.Runtime.InteropServices.In] short YYYY1, [System.Runtime.InteropServices.In] short DD2, [System.Runtime.InteropServices.In] short MM2, [System.Runtime.InteropServices.In] short YYYY2);

		[System.Runtime.InteropServices.DispId(1610809703)]
		short opZSommaSFDate([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short DD1, [System.Runtime.InteropServices.In] short MM1, [System.Runtime.InteropServices.In] short YYYY1, [System.Runtime.InteropServices.In] short DD2, [System.Runtime.InteropServices.In] short MM2, [System.Runtime.InteropServices.In] short YYYY2);

		/// <summary>
		/// Periodo is an enum passed as its underlying integer. Every opReadTotaleFinanziario
		/// method from here down to opReadTotaleFinanziarioContantiConDesc takes it first, some
		/// with one short after it, and returns just a short.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809704)]
		short opReadTotaleFinanziarioReparto([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.In] short NReparto);

		[System.Runtime.InteropServices.DispId(1610809705)]
		short opReadTotaleFinanziarioResi([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809706)]
		short opReadTotaleFinanziarioStorni([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809707)]
		short opReadTotaleFinanziarioCorrezioni([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809708)]
		short opReadTotaleFinanziarioAnnulliScontrino([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809709)]
		short opReadTotaleFinanziarioScontiVal([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809710)]
		short opReadTotaleFinanziarioScontiPerc([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809711)]
		short opReadTotaleFinanziarioMaggiorazioniPerc([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809712)]
		short opReadTotaleFinanziarioRecCreditiContanti([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809713)]
		short opReadTotaleFinanziarioEntrateCont([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.In] short NumeroValuta);

		[System.Runtime.InteropServices.DispId(1610809714)]
		short opReadTotaleFinanziarioUsciteCont([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.In] short NumeroValuta);

		[System.Runtime.InteropServices.DispId(1610809715)]
		short opReadTotaleFinanziarioContantiVal([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.In] short NumeroValuta);

		[System.Runtime.InteropServices.DispId(1610809716)]
		short opReadTotaleFinanziarioContanti([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809717)]
		short opReadTotaleFinanziarioRecCreditiAssegni([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809718)]
		short opReadTotaleFinanziarioEntrateAssegni([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.In] short NumeroValuta);

		[System.Runtime.InteropServices.DispId(1610809719)]
		short opReadTotaleFinanziarioUsciteAssegni([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.In] short NumeroValuta);

		[System.Runtime.InteropServices.DispId(1610809720)]
		short opReadTotaleFinanziarioAssegni([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.In] short NumeroValuta);

		[System.Runtime.InteropServices.DispId(1610809721)]
		short opReadTotaleFinanziarioCredCC([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.In] short NCartaCC);

		[System.Runtime.InteropServices.DispId(1610809722)]
		short opReadTotaleFinanziarioTicket([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.In] short NTicket);

		[System.Runtime.InteropServices.DispId(1610809723)]
		short opReadTotaleFinanziarioTasse([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.In] short NTassa);

		[System.Runtime.InteropServices.DispId(1610809724)]
		short opReadTotaleFinanziarioApertureCassetto([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809725)]
		short opReadTotaleFinanziarioFatture([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809726)]
		short opReadTotaleFinanziarioRicevute([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809727)]
		short opReadTotaleFinanziarioScontriniFiscali([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809728)]
		short opReadTotaleFinanziarioScontriniMemoriaFiscale([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809729)]
		short opReadTotaleFinanziarioScontriniNonFiscali([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809730)]
		short opReadTotaleFinanziarioContantiConDesc([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.In] short NContante);

		[System.Runtime.InteropServices.DispId(1745027342)]
		string LastDescContante { [System.Runtime.InteropServices.DispId(1745027342)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027341)]
		short LastNumFatt { [System.Runtime.InteropServices.DispId(1745027341)] get; }

		[System.Runtime.InteropServices.DispId(1745027340)]
		short LastNRigheFatt { [System.Runtime.InteropServices.DispId(1745027340)] get; }

		[System.Runtime.InteropServices.DispId(1745027339)]
		short LastNRigheBiancheFatt { [System.Runtime.InteropServices.DispId(1745027339)] get; }

		[System.Runtime.InteropServices.DispId(1745027338)]
		bool LastStampaIntestazione { [System.Runtime.InteropServices.DispId(1745027338)] get; }

		[System.Runtime.InteropServices.DispId(1745027337)]
		string LastDescEsenzione { [System.Runtime.InteropServices.DispId(1745027337)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027336)]
		int LastNum { [System.Runtime.InteropServices.DispId(1745027336)] get; }

		[System.Runtime.InteropServices.DispId(1745027335)]
		short LastParametroDaLeggere { [System.Runtime.InteropServices.DispId(1745027335)] get; }

		[System.Runtime.InteropServices.DispId(1745027334)]
		short LastDatoLetto { [System.Runtime.InteropServices.DispId(1745027334)] get; }

		[System.Runtime.InteropServices.DispId(1745027333)]
		int LastTotalePezziLetti { [System.Runtime.InteropServices.DispId(1745027333)] get; }

		[System.Runtime.InteropServices.DispId(1745027332)]
		decimal LastTotaleImportiLetti { [System.Runtime.InteropServices.DispId(1745027332)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027331)]
		int LastTotaleConteggiLetti { [System.Runtime.InteropServices.DispId(1745027331)] get; }

		[System.Runtime.InteropServices.DispId(1745027330)]
		decimal LastImponibileLetto { [System.Runtime.InteropServices.DispId(1745027330)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		/// <summary>
		/// LastTotalePezziRepartoLetti is a double while LastTotalePezziLetti above is an int, so
		/// of the two, only this one can hold a fractional value.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027329)]
		double LastTotalePezziRepartoLetti { [System.Runtime.InteropServices.DispId(1745027329)] get; }

		/// <summary>
		/// NumeroFattura is an int. opRicFiscale below takes its number as an int the same way, and
		/// PrintInvoice and PrintFiscalDocument, later on, take the same short-and-int pair.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809811)]
		short opFattura([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] int NumeroFattura);

		[System.Runtime.InteropServices.DispId(1610809812)]
		short opRicFiscale([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] int NumeroRicevuta);

		[System.Runtime.InteropServices.DispId(1610809813)]
		short opPromoAgg([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short NRigaPromo, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescPromo);

		[System.Runtime.InteropServices.DispId(1610809814)]
		short opReadTotaleFinanziarioChiusureGiornaliere([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809815)]
		short opReadTotaleFinanziarioFiscaleGiornaliero([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809816)]
		short opReadTotaleFinanziarioMaggiorazioniVal([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610809817)]
		short opReadNumeroScontrino([System.Runtime.InteropServices.In] short CodOpr);

		/// <summary>
		/// BarCode is sent as a BSTR of UTF-16 characters. TipoBarcode is a plain short with no
		/// enum limiting its values.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809818)]
		short opPrintBarcode([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short TipoBarcode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string BarCode);

		[System.Runtime.InteropServices.DispId(1610809819)]
		short opRepartoValPlus([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ValReparto);

		[System.Runtime.InteropServices.DispId(1610809820)]
		short opSubTotValPlus([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ValSubTotPlus);

		/// <summary>
		/// Here Qta comes second, before DescProd, whereas opRepartoQDec puts its quantity after
		/// the description. Calls moved between the two need their arguments reordered.
		/// Allineamento is an enum sent as its underlying integer.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809821)]
		short opRepartoLight([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] float Qta, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.In] short Rep, [System.Runtime.InteropServices.In] enumEPS_ALIGNLIGHT Allineamento);

		[System.Runtime.InteropServices.DispId(1610809822)]
		short opReadStato([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809823)]
		short opProgLogoGrafico([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FullFilePath);

		[System.Runtime.InteropServices.DispId(1610809824)]
		short opZDGFENumPro([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short dd, [System.Runtime.InteropServices.In] short MM, [System.Runtime.InteropServices.In] short YYYY, [System.Runtime.InteropServices.In] short N1, [System.Runtime.InteropServices.In] short N2);

		[System.Runtime.InteropServices.DispId(1610809825)]
		short opZDGFEDate([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short DD1, [System.Runtime.InteropServices.In] short MM1, [System.Runtime.InteropServices.In] short YYYY1, [System.Runtime.InteropServices.In] short DD2, [System.Runtime.InteropServices.In] short MM2, [System.Runtime.InteropServices.In] short YYYY2);

		/// <summary>
		/// FirstRead is sent as VARIANT_BOOL. opReadDGFEDate, opReadDGFEDate2, Get_PrintEJData and
		/// the Get_Print report methods end with the same flag.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809826)]
		short opReadDGFENumPro([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short dd, [System.Runtime.InteropServices.In] short MM, [System.Runtime.InteropServices.In] short YYYY, [System.Runtime.InteropServices.In] short N1, [System.Runtime.InteropServices.In] short N2, [System.Runtime.InteropServices.In] bool FirstRead);

		[System.Runtime.InteropServices.DispId(1610809827)]
		short opReadDGFEDate([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short DD1, [System.Runtime.InteropServices.In] short MM1, [System.Runtime.InteropServices.In] short YYYY1, [System.Runtime.InteropServices.In] short DD2, [System.Runtime.InteropServices.In] short MM2, [System.Runtime.InteropServices.In] short YYYY2, [System.Runtime.InteropServices.In] bool FirstRead);

		[System.Runtime.InteropServices.DispId(1745027469)]
		string LastModel { [System.Runtime.InteropServices.DispId(1745027469)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027468)]
		string LastOEM { [System.Runtime.InteropServices.DispId(1745027468)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027467)]
		string LastMatrFiscExtended { [System.Runtime.InteropServices.DispId(1745027467)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027466)]
		bool LastTotAC { [System.Runtime.InteropServices.DispId(1745027466)] get; }

		[System.Runtime.InteropServices.DispId(1745027465)]
		string LastCPUsw { [System.Runtime.InteropServices.DispId(1745027465)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027464)]
		string LastMFsw { [System.Runtime.InteropServices.DispId(1745027464)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027463)]
		string LastState { [System.Runtime.InteropServices.DispId(1745027463)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027462)]
		int LastNS { [System.Runtime.InteropServices.DispId(1745027462)] get; }

		[System.Runtime.InteropServices.DispId(1745027461)]
		int LastNR { [System.Runtime.InteropServices.DispId(1745027461)] get; }

		[System.Runtime.InteropServices.DispId(1745027460)]
		string LastDGFE { [System.Runtime.InteropServices.DispId(1745027460)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		/// <summary>
		/// Retry is a read-write bool marshaled as VARIANT_BOOL in both directions. Its get and set
		/// share one DispId but take two vtable slots.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027459)]
		bool Retry { [System.Runtime.InteropServices.DispId(1745027459)] get; [System.Runtime.InteropServices.DispId(1745027459)] [param: System.Runtime.InteropServices.In] set; }

		/// <summary>
		/// OCXBusy is get-only, so managed code can poll it but cannot clear it.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027560)]
		bool OCXBusy { [System.Runtime.InteropServices.DispId(1745027560)] get; }

		/// <summary>
		/// TimeoutOP and TimeoutACK are read-write shorts, distinct from the get-only LastTimeoutOP
		/// and LastTimeoutACK below, which take no value from the caller.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027559)]
		short TimeoutOP { [System.Runtime.InteropServices.DispId(1745027559)] get; [System.Runtime.InteropServices.DispId(1745027559)] [param: System.Runtime.InteropServices.In] set; }

		[System.Runtime.InteropServices.DispId(1745027558)]
		short TimeoutACK { [System.Runtime.InteropServices.DispId(1745027558)] get; [System.Runtime.InteropServices.DispId(1745027558)] [param: System.Runtime.InteropServices.In] set; }

		[System.Runtime.InteropServices.DispId(1745027557)]
		short LastTimeoutOP { [System.Runtime.InteropServices.DispId(1745027557)] get; }

		[System.Runtime.InteropServices.DispId(1745027556)]
		short LastTimeoutACK { [System.Runtime.InteropServices.DispId(1745027556)] get; }

		/// <summary>
		/// LenCommands is a 32-bit int and Extra a BSTR. The marshaler sends Extra at its full
		/// UTF-16 length whatever LenCommands holds, since nothing in the signature ties the two
		/// together.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809917)]
		short opActivateESCPOSCommand([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] int LenCommands, [System.Runtime.InteropServices.In] bool NotUsed, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Extra);

		/// <summary>
		/// Index and SxDx are plain shorts following the enum TypePayment. PrintRecTotal, later on,
		/// takes the same enumPAYMENT_TYPE and Index, but ends with an enumEPS_ALIGNLIGHT where
		/// this method has the short SxDx.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809918)]
		short opPaymentLight([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescPayment, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Importo, [System.Runtime.InteropServices.In] enumPAYMENT_TYPE TypePayment, [System.Runtime.InteropServices.In] short Index, [System.Runtime.InteropServices.In] short SxDx);

		[System.Runtime.InteropServices.DispId(1610809919)]
		short opHeaderAggiuntivo([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescHeader);

		[System.Runtime.InteropServices.DispId(1610809920)]
		short opReadGranTotale();

		/// <summary>
		/// The parameter list runs parallel to PrintRecAdjustment's (code, text, amount, TypeMinus,
		/// department), but this method ends with the short SxDx where PrintRecAdjustment ends with
		/// an enumEPS_ALIGNLIGHT.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809921)]
		short opValMinusLight([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Desc, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Importo, [System.Runtime.InteropServices.In] short TypeMinus, [System.Runtime.InteropServices.In] short Rep, [System.Runtime.InteropServices.In] short SxDx);

		[System.Runtime.InteropServices.DispId(1610809922)]
		short opRepartoStornoLight([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.In] float QtaDec, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.In] short Rep, [System.Runtime.InteropServices.In] short SxDx);

		[System.Runtime.InteropServices.DispId(1610809923)]
		short opRepartoResoLight([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.In] float QtaDec, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.In] short Rep, [System.Runtime.InteropServices.In] short SxDx);

		/// <summary>
		/// This call takes ten positional arguments. Position, Width, Lenght, HRI and HRIF are five
		/// shorts in a row, so a slip among them still compiles. PrintBarcode, near the end, has
		/// the same ten parameter types in the same order.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809924)]
		short opPrintBarcodeExtended([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short Position, [System.Runtime.InteropServices.In] short Width, [System.Runtime.InteropServices.In] short Lenght, [System.Runtime.InteropServices.In] short HRI, [System.Runtime.InteropServices.In] short HRIF, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Extra1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Extra2, [System.Runtime.InteropServices.In] short TypeBarcode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string BarCode);

		[System.Runtime.InteropServices.DispId(1610809925)]
		short opReadDGFEState([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1610809926)]
		short opDGFEFormat([System.Runtime.InteropServices.In] short CodOpr);

		/// <summary>
		/// All six opT methods take RandomNumber and Keyword as their first two shorts;
		/// opTPrintTicket adds TypePrint, FontRow and the row text.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610809927)]
		short opTActiveTicketMode([System.Runtime.InteropServices.In] short RandomNumber, [System.Runtime.InteropServices.In] short Keyword);

		[System.Runtime.InteropServices.DispId(1610809928)]
		short opTOpenTicket([System.Runtime.InteropServices.In] short RandomNumber, [System.Runtime.InteropServices.In] short Keyword);

		[System.Runtime.InteropServices.DispId(1610809929)]
		short opTPrintTicket([System.Runtime.InteropServices.In] short RandomNumber, [System.Runtime.InteropServices.In] short Keyword, [System.Runtime.InteropServices.In] short TypePrint, [System.Runtime.InteropServices.In] short FontRow, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string RowToPrint);

		[System.Runtime.InteropServices.DispId(1610809930)]
		short opTCloseTicket([System.Runtime.InteropServices.In] short RandomNumber, [System.Runtime.InteropServices.In] short Keyword);

		[System.Runtime.InteropServices.DispId(1610809931)]
		short opTCancelTicket([System.Runtime.InteropServices.In] short RandomNumber, [System.Runtime.InteropServices.In] short Keyword);

		[System.Runtime.InteropServices.DispId(1610809932)]
		short opTDeactiveTicketMode([System.Runtime.InteropServices.In] short RandomNumber, [System.Runtime.InteropServices.In] short Keyword);

		[System.Runtime.InteropServices.DispId(1745027568)]
		string ExtendedLicenseGraphic { [System.Runtime.InteropServices.DispId(1745027568)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; [System.Runtime.InteropServices.DispId(1745027568)] [param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] set; }

		[System.Runtime.InteropServices.DispId(1745027567)]
		string ExtendedLicenseTicketing { [System.Runtime.InteropServices.DispId(1745027567)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; [System.Runtime.InteropServices.DispId(1745027567)] [param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] set; }

		/// <summary>
		/// LastGranTotale comes back as CURRENCY and is rescaled to a four-decimal decimal.
		/// LastNumAzzeramenti below is a 32-bit int.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027566)]
		decimal LastGranTotale { [System.Runtime.InteropServices.DispId(1745027566)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027565)]
		int LastNumAzzeramenti { [System.Runtime.InteropServices.DispId(1745027565)] get; }

		[System.Runtime.InteropServices.DispId(1745027564)]
		short LastDGFEState { [System.Runtime.InteropServices.DispId(1745027564)] get; }

		[System.Runtime.InteropServices.DispId(1745027563)]
		short LastDGFEUtil { [System.Runtime.InteropServices.DispId(1745027563)] get; }

		[System.Runtime.InteropServices.DispId(1745027562)]
		short LastDGFENum { [System.Runtime.InteropServices.DispId(1745027562)] get; }

		[System.Runtime.InteropServices.DispId(1745027561)]
		bool LastIsPaymentLightGlobal { [System.Runtime.InteropServices.DispId(1745027561)] get; }

		/// <summary>
		/// Extra is optional and its default is compiled into callers that leave it out.
		/// PrintRecText, later on, has the same six parameter types, order and default.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810011)]
		short opAddRowDesc([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] short TipoRiga, [System.Runtime.InteropServices.In] short NumRiga, [System.Runtime.InteropServices.In] short PrintFont, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string RowDesc, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Extra = "");

		[System.Runtime.InteropServices.DispId(1610810012)]
		short opReadRigaInt([System.Runtime.InteropServices.In] short NRigaInt);

		[System.Runtime.InteropServices.DispId(1610810013)]
		short OutputStr([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string OutputSt);

		[System.Runtime.InteropServices.DispId(1745027661)]
		string LastDescrRigaIntestazione { [System.Runtime.InteropServices.DispId(1745027661)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1610810130)]
		short opApriScontrinoFiscale([System.Runtime.InteropServices.In] short CodOpr);

		/// <summary>
		/// TipoRichiesta is an enum sent as its underlying integer, and SpareWord a BSTR.
		/// PrintRecSubtotal, later on, takes the same three types in the same order.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810131)]
		short opStampaVisSubtotale([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] enumTipoStampaVisSubTotale TipoRichiesta, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string SpareWord);

		/// <summary>
		/// Three CURRENCY prices sit between the description and the short NRep. SetPLU, later on,
		/// takes the same seven types in the same order.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810132)]
		short opProgPLUTable([System.Runtime.InteropServices.In] short CodPLU, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescPLU, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price2, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price3, [System.Runtime.InteropServices.In] short NRep, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string BarCode);

		[System.Runtime.InteropServices.DispId(1610810133)]
		short opProgDirectPLUKey([System.Runtime.InteropServices.In] short NKey, [System.Runtime.InteropServices.In] short CodPLU);

		[System.Runtime.InteropServices.DispId(1610810134)]
		short opProgPS2Key([System.Runtime.InteropServices.In] short PS2Key, [System.Runtime.InteropServices.In] short PS2Function);

		/// <summary>
		/// This call takes nine positional arguments: an enum second, two BSTRs, a CURRENCY price,
		/// two shorts and a trailing BSTR. Named arguments keep NRep and CodPLU from being swapped.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810135)]
		short opProgSalesPromotionTable([System.Runtime.InteropServices.In] short NumPromotion, [System.Runtime.InteropServices.In] enumEPS_PROMO_TYPE TypePromotion, [System.Runtime.InteropServices.In] short CodTastiera, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string BarCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescrPromo, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price, [System.Runtime.InteropServices.In] short NRep, [System.Runtime.InteropServices.In] short CodPLU, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DummyBytes);

		[System.Runtime.InteropServices.DispId(1610810136)]
		short opReadPLUTable([System.Runtime.InteropServices.In] short CodPLU);

		[System.Runtime.InteropServices.DispId(1610810137)]
		short opReadDirectPLUKey([System.Runtime.InteropServices.In] short NKey);

		[System.Runtime.InteropServices.DispId(1610810138)]
		short opReadPS2Key([System.Runtime.InteropServices.In] short PS2Key);

		[System.Runtime.InteropServices.DispId(1610810139)]
		short opResetTotItemAmountPLU([System.Runtime.InteropServices.In] short CodPLU);

		[System.Runtime.InteropServices.DispId(1610810140)]
		short opReadSalesPromotionTable([System.Runtime.InteropServices.In] short NumPromotion);

		[System.Runtime.InteropServices.DispId(1610810141)]
		short opResetSalesPromotionTableAmount([System.Runtime.InteropServices.In] enumEPS_PROMO_TYPE TypePromotion, [System.Runtime.InteropServices.In] short NumPromotion);

		[System.Runtime.InteropServices.DispId(1610810142)]
		short opReadSalesPromotionTableAmount([System.Runtime.InteropServices.In] enumEPS_PROMO_TYPE TypePromotion, [System.Runtime.InteropServices.In] short NumPromotion);

		[System.Runtime.InteropServices.DispId(1610810143)]
		short opReadTotItemAmountPLU([System.Runtime.InteropServices.In] short CodPLU);

		/// <summary>
		/// SocketOpen and SocketClose return 32-bit ints rather than the shorts used by the op
		/// methods. That is the same type as the INVALID_SOCKET property and the handleSocket
		/// argument of SocketIsOpen.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810144)]
		int SocketOpen();

		[System.Runtime.InteropServices.DispId(1610810145)]
		int SocketClose();

		[System.Runtime.InteropServices.DispId(1745027770)]
		short LastCodPLU { [System.Runtime.InteropServices.DispId(1745027770)] get; }

		[System.Runtime.InteropServices.DispId(1745027769)]
		string LastDescPLU { [System.Runtime.InteropServices.DispId(1745027769)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027768)]
		decimal LastPrice1PLU { [System.Runtime.InteropServices.DispId(1745027768)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027767)]
		decimal LastPrice2PLU { [System.Runtime.InteropServices.DispId(1745027767)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027766)]
		decimal LastPrice3PLU { [System.Runtime.InteropServices.DispId(1745027766)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027765)]
		short LastNRepPLU { [System.Runtime.InteropServices.DispId(1745027765)] get; }

		[System.Runtime.InteropServices.DispId(1745027764)]
		string LastBarcodePLU { [System.Runtime.InteropServices.DispId(1745027764)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027763)]
		short LastNKey { [System.Runtime.InteropServices.DispId(1745027763)] get; }

		/// <summary>
		/// LastTipoRichiestaSubTotal is typed enumSubRim, a different enum from the
		/// enumTipoStampaVisSubTotale passed to opStampaVisSubtotale. Comparing the two needs an
		/// explicit cast.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027762)]
		enumSubRim LastTipoRichiestaSubTotal { [System.Runtime.InteropServices.DispId(1745027762)] get; }

		[System.Runtime.InteropServices.DispId(1745027761)]
		decimal LastSubRim { [System.Runtime.InteropServices.DispId(1745027761)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027760)]
		double LastTotItemPLU { [System.Runtime.InteropServices.DispId(1745027760)] get; }

		[System.Runtime.InteropServices.DispId(1745027759)]
		decimal LastTotAmountPLU { [System.Runtime.InteropServices.DispId(1745027759)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027758)]
		short LastNumPromo { [System.Runtime.InteropServices.DispId(1745027758)] get; }

		[System.Runtime.InteropServices.DispId(1745027757)]
		enumEPS_PROMO_TYPE LastTypePromo { [System.Runtime.InteropServices.DispId(1745027757)] get; }

		[System.Runtime.InteropServices.DispId(1745027756)]
		short LastCodKeyPromo { [System.Runtime.InteropServices.DispId(1745027756)] get; }

		[System.Runtime.InteropServices.DispId(1745027755)]
		string LastBarcodePromo { [System.Runtime.InteropServices.DispId(1745027755)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027754)]
		string LastDescPromo { [System.Runtime.InteropServices.DispId(1745027754)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745027753)]
		decimal LastPricePromo { [System.Runtime.InteropServices.DispId(1745027753)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027752)]
		short LastNRepPromo { [System.Runtime.InteropServices.DispId(1745027752)] get; }

		[System.Runtime.InteropServices.DispId(1745027751)]
		short LastCodPLUPromo { [System.Runtime.InteropServices.DispId(1745027751)] get; }

		/// <summary>
		/// COMM_Modality is a read-write enum property, sent and returned as the enum's underlying
		/// integer.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027750)]
		enumEPS_COMM_MODALITY COMM_Modality { [System.Runtime.InteropServices.DispId(1745027750)] get; [System.Runtime.InteropServices.DispId(1745027750)] [param: System.Runtime.InteropServices.In] set; }

		/// <summary>
		/// RemotePrinterIPAddress is a read-write BSTR, and no format check happens on the managed
		/// side.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027749)]
		string RemotePrinterIPAddress { [System.Runtime.InteropServices.DispId(1745027749)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; [System.Runtime.InteropServices.DispId(1745027749)] [param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] set; }

		/// <summary>
		/// The port is a short, so a number above 32767 needs an unchecked cast. For example,
		/// (short)40000 yields -25536, whose bits are 0x9C40.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027748)]
		short RemotePrinterTCPPortNumber { [System.Runtime.InteropServices.DispId(1745027748)] get; [System.Runtime.InteropServices.DispId(1745027748)] [param: System.Runtime.InteropServices.In] set; }

		[System.Runtime.InteropServices.DispId(1745027747)]
		short LastPS2Key { [System.Runtime.InteropServices.DispId(1745027747)] get; }

		[System.Runtime.InteropServices.DispId(1745027746)]
		short LastPS2Fun { [System.Runtime.InteropServices.DispId(1745027746)] get; }

		[System.Runtime.InteropServices.DispId(1745027745)]
		short LastTotOp1 { [System.Runtime.InteropServices.DispId(1745027745)] get; }

		[System.Runtime.InteropServices.DispId(1745027744)]
		decimal LastTotImp1 { [System.Runtime.InteropServices.DispId(1745027744)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		[System.Runtime.InteropServices.DispId(1745027743)]
		short LastTotOp2 { [System.Runtime.InteropServices.DispId(1745027743)] get; }

		[System.Runtime.InteropServices.DispId(1745027742)]
		decimal LastTotImp2 { [System.Runtime.InteropServices.DispId(1745027742)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		/// <summary>
		/// handleSocket is passed by reference in both directions. The caller's int goes in, and
		/// whatever value the server leaves there is copied back when the call returns, so the
		/// caller must pass a variable, not a constant.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810233)]
		bool SocketIsOpen([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref int handleSocket);

		/// <summary>
		/// TCPConnTimeOut is a read-write short with its get and set under one DispId.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745027962)]
		short TCPConnTimeOut { [System.Runtime.InteropServices.DispId(1745027962)] get; [System.Runtime.InteropServices.DispId(1745027962)] [param: System.Runtime.InteropServices.In] set; }

		[System.Runtime.InteropServices.DispId(1610810322)]
		short opReadTotaleFinanziarioNoteDiCredito([System.Runtime.InteropServices.In] enumEPS_PERIODO Periodo);

		[System.Runtime.InteropServices.DispId(1610810414)]
		short opProgMatricolaFiscale([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string MatricolaFiscale);

		[System.Runtime.InteropServices.DispId(1610810415)]
		short opResetPrinter([System.Runtime.InteropServices.In] short CodOpr);

		/// <summary>
		/// Like ReadGranTotal further down, this method takes no arguments and returns only a
		/// short.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810416)]
		short opReadGranTotaleNdc();

		[System.Runtime.InteropServices.DispId(1610810417)]
		short opTestPrinter([System.Runtime.InteropServices.In] short CodOpr);

		[System.Runtime.InteropServices.DispId(1745028052)]
		string ExtendedLicenseProgramming { [System.Runtime.InteropServices.DispId(1745028052)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; [System.Runtime.InteropServices.DispId(1745028052)] [param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] set; }

		[System.Runtime.InteropServices.DispId(1745028051)]
		decimal LastGranTotaleNoteDiCredito { [System.Runtime.InteropServices.DispId(1745028051)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		/// <summary>
		/// Importo is sent as CURRENCY with at most four decimal places. NContante is the short
		/// that comes first.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810510)]
		short opProgContanteConDescPredefinito([System.Runtime.InteropServices.In] short NContante, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Importo);

		[System.Runtime.InteropServices.DispId(1610810511)]
		short opReadContanteConDescrizionePredefinito([System.Runtime.InteropServices.In] short NContante);

		[System.Runtime.InteropServices.DispId(1745028146)]
		decimal LastImportoContanteDesc { [System.Runtime.InteropServices.DispId(1745028146)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] get; }

		/// <summary>
		/// INVALID_SOCKET is get-only, and each read is a call into the COM object rather than a
		/// compile-time constant.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745028240)]
		int INVALID_SOCKET { [System.Runtime.InteropServices.DispId(1745028240)] get; }

		[System.Runtime.InteropServices.DispId(1610810607)]
		short opProgDatePeriodicalCheck([System.Runtime.InteropServices.In] short Giorno, [System.Runtime.InteropServices.In] short Mese, [System.Runtime.InteropServices.In] short Anno);

		[System.Runtime.InteropServices.DispId(1610810608)]
		short opReadDatePeriodicalCheck();

		/// <summary>
		/// The enum TipologiaScontrino is inserted as the second argument, ahead of the same six
		/// date shorts that opZDGFEDate takes. opReadDGFEDate2 below adds FirstRead at the end.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810609)]
		short opZDGFEDate2([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] enumTipologiaScontrinoDGFE TipologiaScontrino, [System.Runtime.InteropServices.In] short DD1, [System.Runtime.InteropServices.In] short MM1, [System.Runtime.InteropServices.In] short YYYY1, [System.Runtime.InteropServices.In] short DD2, [System.Runtime.InteropServices.In] short MM2, [System.Runtime.InteropServices.In] short YYYY2);

		[System.Runtime.InteropServices.DispId(1610810610)]
		short opReadDGFEDate2([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] enumTipologiaScontrinoDGFE TipologiaScontrino, [System.Runtime.InteropServices.In] short DD1, [System.Runtime.InteropServices.In] short MM1, [System.Runtime.InteropServices.In] short YYYY1, [System.Runtime.InteropServices.In] short DD2, [System.Runtime.InteropServices.In] short MM2, [System.Runtime.InteropServices.In] short YYYY2, [System.Runtime.InteropServices.In] bool FirstRead);

		/// <summary>
		/// The OLE DATE is converted to a DateTime the same way as LastDate.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745028241)]
		System.DateTime LastDatePeriodicalCheck { [System.Runtime.InteropServices.DispId(1745028241)] get; }

		/// <summary>
		/// InitAddress is passed as text and BytesToRead as a short, so the largest positive count
		/// one call can ask for is 32767. LastMemoryDumpType, LastMemoryDumpHexInitAddressToRead
		/// and LastMemoryDumpBytesToRead, later on, share these parameters' types.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810744)]
		short opMemoryDump([System.Runtime.InteropServices.In] enum_EPS_MEMORY_DUMP MemoryType, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string InitAddress, [System.Runtime.InteropServices.In] short BytesToRead);

		[System.Runtime.InteropServices.DispId(1610810745)]
		short opChiudiScontrinoFiscale([System.Runtime.InteropServices.In] short CodOpr);

		/// <summary>
		/// TotalAmount is sent as CURRENCY. InvoiceType is a plain short and Spare a BSTR.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810746)]
		short opBeginFiscalDocument([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal TotalAmount, [System.Runtime.InteropServices.In] short InvoiceType, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare);

		[System.Runtime.InteropServices.DispId(1610810747)]
		short opPrintTotalAmountFiscalDocument([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare);

		/// <summary>
		/// Confirmed is sent as VARIANT_BOOL, with true as -1.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810748)]
		short opEndFiscalDocument([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In] bool Confirmed, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare);

		[System.Runtime.InteropServices.DispId(1610810749)]
		short SetInvoiceParameters([System.Runtime.InteropServices.In] short InvoiceNumber, [System.Runtime.InteropServices.In] short TotalNumberOfLines, [System.Runtime.InteropServices.In] short TotalNumberOfHeaderLines, [System.Runtime.InteropServices.In] bool PrintHeader, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string TaxExemptionDescription);

		/// <summary>
		/// This matches SetInvoiceParameters for the first four parameters but ends with a bool
		/// where SetInvoiceParameters ends with a BSTR.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810750)]
		short SetFiscalDocParameters([System.Runtime.InteropServices.In] short FiscalDocumentNumber, [System.Runtime.InteropServices.In] short TotalNumberOfLines, [System.Runtime.InteropServices.In] short TotalNumberOfHeaderLines, [System.Runtime.InteropServices.In] bool PrintHeader, [System.Runtime.InteropServices.In] bool DefaultPrintInvoiceOrFiscalDoc);

		/// <summary>
		/// This call takes eight positional arguments. OperationAmount and VatAmount are CURRENCY
		/// with the short VatIndex between them, and Spare1 and Spare2 are trailing BSTRs.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810751)]
		short SetInvoiceManagement([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In] short InvoiceType, [System.Runtime.InteropServices.In] short OperationType, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal OperationAmount, [System.Runtime.InteropServices.In] short VatIndex, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal VatAmount, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare2);

		/// <summary>
		/// This call takes seventeen positional arguments, thirteen of them CURRENCY: six
		/// amount-and-VAT pairs from Amount1 through VatAmount6, then AdjustmentAmount. Any swap
		/// among the CURRENCY values compiles silently, so named arguments are the safer way to
		/// call it.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810752)]
		short FiscalDocumentRecord([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In] short InvoiceType, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Amount1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal VatAmount1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal GrosAmount2, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal VatAmount2, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal GrosAmount3, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal VatAmount3, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal GrosAmount4, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal VatAmount4, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal GrosAmount5, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal VatAmount5, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal GrosAmount6, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal VatAmount6, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal AdjustmentAmount, [System.Runtime.InteropServices.In] short AdjustmentType, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare);

		[System.Runtime.InteropServices.DispId(1610810753)]
		short SetInvoiceTrailerLine([System.Runtime.InteropServices.In] short TrailerLineNumber, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string TrailerLineDescription);

		[System.Runtime.InteropServices.DispId(1610810754)]
		short GetInvoiceTrailerLine([System.Runtime.InteropServices.In] short TrailerLineNumber);

		/// <summary>
		/// ResetCounter defaults to false, is compiled into callers that leave it out, and is sent
		/// as VARIANT_BOOL. CounterType is the same enum type that LastMaintenanceCounterType
		/// returns.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810755)]
		short opReadMaintenanceCounter([System.Runtime.InteropServices.In] enum_EPS_MAINTENANCE_COUNTER CounterType, [System.Runtime.InteropServices.In] bool ResetCounter = false);

		[System.Runtime.InteropServices.DispId(1610810756)]
		short GetInvoiceParameters();

		[System.Runtime.InteropServices.DispId(1610810757)]
		short GetFiscalDocParameters();

		[System.Runtime.InteropServices.DispId(1610810758)]
		short PrintInvoice([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] int InvoiceNumber);

		[System.Runtime.InteropServices.DispId(1610810759)]
		short PrintFiscalDocument([System.Runtime.InteropServices.In] short CodOpr, [System.Runtime.InteropServices.In] int FiscalDocumentNumber);

		[System.Runtime.InteropServices.DispId(1610810760)]
		short BeginFiscalReceipt([System.Runtime.InteropServices.In] short OperatorCode);

		[System.Runtime.InteropServices.DispId(1610810761)]
		short CloseFiscalReceipt([System.Runtime.InteropServices.In] short OperatorCode);

		[System.Runtime.InteropServices.DispId(1610810762)]
		short PrintRecVoid([System.Runtime.InteropServices.In] short OperatorCode);

		/// <summary>
		/// Quantity comes before Description here, whereas PrintRecRefund and PrintRecVoidItem
		/// below put Description first. Calls ported between them need reordering.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810763)]
		short PrintRecItem([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In] float Quantity, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price, [System.Runtime.InteropServices.In] short DepartmentCode, [System.Runtime.InteropServices.In] enumEPS_ALIGNLIGHT TextAlignment);

		/// <summary>
		/// Description comes before the float Quantity, the reverse of PrintRecItem. Price is sent
		/// as CURRENCY.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810764)]
		short PrintRecRefund([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.In] float Quantity, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price, [System.Runtime.InteropServices.In] short DepartmentCode, [System.Runtime.InteropServices.In] enumEPS_ALIGNLIGHT TextAlignment);

		[System.Runtime.InteropServices.DispId(1610810765)]
		short PrintRecVoidItem([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.In] float Quantity, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price, [System.Runtime.InteropServices.In] short DepartmentCode, [System.Runtime.InteropServices.In] enumEPS_ALIGNLIGHT TextAlignment);

		/// <summary>
		/// FHidden on this member only keeps it out of type library browsers. It stays callable
		/// from C# and keeps its vtable slot, so removing it would shift every later member.
		/// PrintRecAdjustment, near the end, has the identical parameter list under another DispId.
		/// </summary>
		[System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
		[System.Runtime.InteropServices.DispId(1610810766)]
		short PrintRecAjustment([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Amount, [System.Runtime.InteropServices.In] short TypeMinus, [System.Runtime.InteropServices.In] short DepartmentCode, [System.Runtime.InteropServices.In] enumEPS_ALIGNLIGHT TextAlignment);

		[System.Runtime.InteropServices.DispId(1610810767)]
		short PrintRecTotal([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Amount, [System.Runtime.InteropServices.In] enumPAYMENT_TYPE TypePayment, [System.Runtime.InteropServices.In] short Index, [System.Runtime.InteropServices.In] enumEPS_ALIGNLIGHT TextAlignment);

		[System.Runtime.InteropServices.DispId(1610810768)]
		short PrintRecSubtotal([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In] enumTipoStampaVisSubTotale TypePrint, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string SpareWord);

		[System.Runtime.InteropServices.DispId(1610810769)]
		short PrintRecText([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In] short RowType, [System.Runtime.InteropServices.In] short RowIndex, [System.Runtime.InteropServices.In] short RowFont, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string RowText, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Extra = "");

		[System.Runtime.InteropServices.DispId(1610810770)]
		short GetFiscalReceiptNumber([System.Runtime.InteropServices.In] short OperatorCode);

		[System.Runtime.InteropServices.DispId(1610810771)]
		short BeginNoFiscalReceipt([System.Runtime.InteropServices.In] short OperatorCode);

		[System.Runtime.InteropServices.DispId(1610810772)]
		short PrintRecNormal([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In] short Font, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Text);

		/// <summary>
		/// This method returns a VARIANT, like opEndSNoFisc, so the result is a boxed value whose
		/// type depends on what the server sends. Check it before casting.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810773)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
		object EndNoFiscalReceipt([System.Runtime.InteropServices.In] short OperatorCode);

		[System.Runtime.InteropServices.DispId(1610810774)]
		short PrintBarcode([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In] short Position, [System.Runtime.InteropServices.In] short Width, [System.Runtime.InteropServices.In] short Lenght, [System.Runtime.InteropServices.In] short HRI, [System.Runtime.InteropServices.In] short HRIF, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Extra1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Extra2, [System.Runtime.InteropServices.In] short BarcodeType, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string BarCode);

		[System.Runtime.InteropServices.DispId(1610810775)]
		short PrinterStatus([System.Runtime.InteropServices.In] short OperatorCode);

		[System.Runtime.InteropServices.DispId(1610810776)]
		short PrinterReset([System.Runtime.InteropServices.In] short OperatorCode);

		/// <summary>
		/// DisplayType and CursorPosition default to zero at the call site. To give CursorPosition
		/// alone, use a named argument.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810777)]
		short DisplayText([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Text, [System.Runtime.InteropServices.In] short DisplayType = 0, [System.Runtime.InteropServices.In] short CursorPosition = 0);

		[System.Runtime.InteropServices.DispId(1610810778)]
		short EJStatus([System.Runtime.InteropServices.In] short OperatorCode);

		[System.Runtime.InteropServices.DispId(1610810779)]
		short Get_PrintEJData([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In] enumTipologiaRichiestaDGFE OperationType, [System.Runtime.InteropServices.In] enumTipologiaScontrinoDGFE ReceiptType, [System.Runtime.InteropServices.In] short DD1, [System.Runtime.InteropServices.In] short MM1, [System.Runtime.InteropServices.In] short YYYY1, [System.Runtime.InteropServices.In] short DD2, [System.Runtime.InteropServices.In] short MM2, [System.Runtime.InteropServices.In] short YYYY2, [System.Runtime.InteropServices.In] bool FirstRead);

		[System.Runtime.InteropServices.DispId(1610810780)]
		short EJFormat([System.Runtime.InteropServices.In] short OperatorCode);

		[System.Runtime.InteropServices.DispId(1610810781)]
		short OpenDrawer([System.Runtime.InteropServices.In] short OperatorCode);

		[System.Runtime.InteropServices.DispId(1610810782)]
		short DisableKeyboard([System.Runtime.InteropServices.In] short OperatorCode);

		[System.Runtime.InteropServices.DispId(1610810783)]
		short EnableKeyboard([System.Runtime.InteropServices.In] short OperatorCode);

		/// <summary>
		/// Number is optional and defaults to 0 at the call site. GetHistoricData below takes the
		/// same pair.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810784)]
		short GetDailyData([System.Runtime.InteropServices.In] short Index, [System.Runtime.InteropServices.In] short Number = 0);

		[System.Runtime.InteropServices.DispId(1610810785)]
		short GetHistoricData([System.Runtime.InteropServices.In] short Index, [System.Runtime.InteropServices.In] short Number = 0);

		[System.Runtime.InteropServices.DispId(1610810786)]
		short ReadGranTotal();

		[System.Runtime.InteropServices.DispId(1610810787)]
		short PrintZReport([System.Runtime.InteropServices.In] short OperatorCode);

		[System.Runtime.InteropServices.DispId(1610810788)]
		short PrintZReport_FinancialData([System.Runtime.InteropServices.In] short OperatorCode);

		[System.Runtime.InteropServices.DispId(1610810789)]
		short PrintFMReportByNumber([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In] short N1, [System.Runtime.InteropServices.In] short N2);

		/// <summary>
		/// This method takes the same seven shorts as opZFDate: an operator code, then a start date
		/// and an end date as day, month and year.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810790)]
		short PrintFMReportByDate([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In] short DD1, [System.Runtime.InteropServices.In] short MM1, [System.Runtime.InteropServices.In] short YYYY1, [System.Runtime.InteropServices.In] short DD2, [System.Runtime.InteropServices.In] short MM2, [System.Runtime.InteropServices.In] short YYYY2);

		[System.Runtime.InteropServices.DispId(1610810791)]
		short PrintFMReportSummingByDate([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In] short DD1, [System.Runtime.InteropServices.In] short MM1, [System.Runtime.InteropServices.In] short YYYY1, [System.Runtime.InteropServices.In] short DD2, [System.Runtime.InteropServices.In] short MM2, [System.Runtime.InteropServices.In] short YYYY2);

		[System.Runtime.InteropServices.DispId(1610810792)]
		short PrintFMReportAll([System.Runtime.InteropServices.In] short OperatorCode);

		[System.Runtime.InteropServices.DispId(1610810793)]
		short SetHeaderLine([System.Runtime.InteropServices.In] short RowIndex, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string RowText);

		[System.Runtime.InteropServices.DispId(1610810794)]
		short GetHeaderLine([System.Runtime.InteropServices.In] short RowIndex);

		[System.Runtime.InteropServices.DispId(1610810795)]
		short SetFiscalManufacturingSerialNumber([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string SerialNumber, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string PrinterModel);

		[System.Runtime.InteropServices.DispId(1610810796)]
		short GetFiscalManufacturingSerialNumber([System.Runtime.InteropServices.In] short OperatorCode);

		[System.Runtime.InteropServices.DispId(1610810797)]
		short SetFiscalSerialNumber([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FiscalSerialNumber, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string PrinterModel, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string AreaID, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare);

		[System.Runtime.InteropServices.DispId(1610810798)]
		short GetFiscalSerialNumber([System.Runtime.InteropServices.In] short OperatorCode);

		/// <summary>
		/// OperationType is an enum while ReportType and DataIndex are shorts. Spare is a BSTR and
		/// FirstRead a VARIANT_BOOL.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810799)]
		short Get_PrintReport([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In] enum_EPS_REPORT OperationType, [System.Runtime.InteropServices.In] short ReportType, [System.Runtime.InteropServices.In] short DataIndex, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare, [System.Runtime.InteropServices.In] bool FirstRead);

		/// <summary>
		/// This call takes thirteen positional arguments, with ten shorts in a row after the enum:
		/// amount type, access mode, two dates as day, month and year, and two Z report numbers. A
		/// misplaced value among these shorts still compiles.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810800)]
		short Get_PrintFMReport([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In] enum_EPS_FM_REPORT OperationType, [System.Runtime.InteropServices.In] short ReportAmountType, [System.Runtime.InteropServices.In] short AccessDataMode, [System.Runtime.InteropServices.In] short DDStart, [System.Runtime.InteropServices.In] short MMStart, [System.Runtime.InteropServices.In] short YYYYStart, [System.Runtime.InteropServices.In] short DDEnd, [System.Runtime.InteropServices.In] short MMEnd, [System.Runtime.InteropServices.In] short YYYYEnd, [System.Runtime.InteropServices.In] short ZRepStart, [System.Runtime.InteropServices.In] short ZRepEnd, [System.Runtime.InteropServices.In] bool FirstRead);

		/// <summary>
		/// This call takes twenty-one positional arguments, with eighteen shorts in a row after the
		/// enum. TicketStart and TicketEnd are shorts, so ticket numbers above 32767 cannot be
		/// passed without an unchecked cast. Named arguments are the reliable way to keep the date,
		/// Z report, ticket and time ranges apart.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810801)]
		short Get_PrintEJReport([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In] enum_EPS_DGFE_REPORT OperationType, [System.Runtime.InteropServices.In] short DocumentType, [System.Runtime.InteropServices.In] short AccessDataMode, [System.Runtime.InteropServices.In] short DDStart, [System.Runtime.InteropServices.In] short MMStart, [System.Runtime.InteropServices.In] short YYYYStart, [System.Runtime.InteropServices.In] short DDEnd, [System.Runtime.InteropServices.In] short MMEnd, [System.Runtime.InteropServices.In] short YYYYEnd, [System.Runtime.InteropServices.In] short ZRepStart, [System.Runtime.InteropServices.In] short ZRepEnd, [System.Runtime.InteropServices.In] short TicketStart, [System.Runtime.InteropServices.In] short TicketEnd, [System.Runtime.InteropServices.In] short TimeHHStart, [System.Runtime.InteropServices.In] short TimeMMStart, [System.Runtime.InteropServices.In] short TimeSSStart, [System.Runtime.InteropServices.In] short TimeHHEnd, [System.Runtime.InteropServices.In] short TimeMMEnd, [System.Runtime.InteropServices.In] short TimeSSEnd, [System.Runtime.InteropServices.In] bool FirstRead);

		/// <summary>
		/// This method takes the same five shorts in the same order as opProgDataOra: day, month,
		/// year, hour, minute.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810802)]
		short SetDate([System.Runtime.InteropServices.In] short dd, [System.Runtime.InteropServices.In] short MM, [System.Runtime.InteropServices.In] short YYYY, [System.Runtime.InteropServices.In] short HHour, [System.Runtime.InteropServices.In] short MMinute);

		[System.Runtime.InteropServices.DispId(1610810803)]
		short GetDate();

		/// <summary>
		/// This method takes the same eleven types in the same order as opProgReparto, with Price1,
		/// Price2, Price3 and PriceLimit sent as CURRENCY.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810804)]
		short SetDepartment([System.Runtime.InteropServices.In] short DepartmentCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price2, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price3, [System.Runtime.InteropServices.In] short SingleItem, [System.Runtime.InteropServices.In] short VatCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal PriceLimit, [System.Runtime.InteropServices.In] short PrintoutGroup, [System.Runtime.InteropServices.In] short GoodsTypologyCollection, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string MeasureUnit);

		[System.Runtime.InteropServices.DispId(1610810805)]
		short GetDepartment([System.Runtime.InteropServices.In] short DepartmentCode);

		[System.Runtime.InteropServices.DispId(1610810806)]
		short SetPLU([System.Runtime.InteropServices.In] short PLUCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price2, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price3, [System.Runtime.InteropServices.In] short Department, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string BarCode);

		[System.Runtime.InteropServices.DispId(1610810807)]
		short GetPLU([System.Runtime.InteropServices.In] short PLUCode);

		/// <summary>
		/// VatValue is a float with about seven significant digits, the same type opProgTassa uses
		/// for Aliquota.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810808)]
		short SetVatTable([System.Runtime.InteropServices.In] short VatCode, [System.Runtime.InteropServices.In] float VatValue);

		[System.Runtime.InteropServices.DispId(1610810809)]
		short GetVatTable([System.Runtime.InteropServices.In] short VatCode);

		[System.Runtime.InteropServices.DispId(1610810810)]
		short SetFlags([System.Runtime.InteropServices.In] short FlagIdx, [System.Runtime.InteropServices.In] short FlagValue);

		[System.Runtime.InteropServices.DispId(1610810811)]
		short GetFlags([System.Runtime.InteropServices.In] short FlagIdx);

		[System.Runtime.InteropServices.DispId(1610810812)]
		short SetConfigurazion([System.Runtime.InteropServices.In] short ConfIdx, [System.Runtime.InteropServices.In] short ConfValue);

		[System.Runtime.InteropServices.DispId(1610810813)]
		short GetConfigurazion([System.Runtime.InteropServices.In] short ConfIdx);

		[System.Runtime.InteropServices.DispId(1610810814)]
		short SetHeaderFont([System.Runtime.InteropServices.In] short HeaderRowIndex, [System.Runtime.InteropServices.In] short HeaderRowFont);

		[System.Runtime.InteropServices.DispId(1610810815)]
		short GetHeaderFont([System.Runtime.InteropServices.In] short HeaderRowIndex);

		/// <summary>
		/// Alignment here is an enum_EPS_DISPLAY_ALIGNMENT, a different enum from the
		/// enumEPS_ALIGNLIGHT used by PrintRecAdjustment, so a value of one type needs an explicit
		/// cast to pass to the other.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810816)]
		short PrintRecAdjustmentVoid([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Amount, [System.Runtime.InteropServices.In] short AdjustmentVoidType, [System.Runtime.InteropServices.In] short DepartmentCode, [System.Runtime.InteropServices.In] enum_EPS_DISPLAY_ALIGNMENT Alignment);

		/// <summary>
		/// This has the same parameter list as PrintRecTotal, except that the last argument is an
		/// enum_EPS_DISPLAY_ALIGNMENT instead of an enumEPS_ALIGNLIGHT.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810817)]
		short PrintRecTotalVoid([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Amount, [System.Runtime.InteropServices.In] enumPAYMENT_TYPE PaymentType, [System.Runtime.InteropServices.In] short PaymentIndex, [System.Runtime.InteropServices.In] enum_EPS_DISPLAY_ALIGNMENT Alignment);

		/// <summary>
		/// From here to LastReportData, every property is get-only, with DispIds falling by one
		/// from 1745028365 to 1745028339.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745028365)]
		bool LastMaintenanceCounterReset { [System.Runtime.InteropServices.DispId(1745028365)] get; }

		[System.Runtime.InteropServices.DispId(1745028364)]
		enum_EPS_MAINTENANCE_COUNTER LastMaintenanceCounterType { [System.Runtime.InteropServices.DispId(1745028364)] get; }

		[System.Runtime.InteropServices.DispId(1745028363)]
		int LastMaintenanceCounterValue { [System.Runtime.InteropServices.DispId(1745028363)] get; }

		[System.Runtime.InteropServices.DispId(1745028362)]
		enum_EPS_MEMORY_DUMP LastMemoryDumpType { [System.Runtime.InteropServices.DispId(1745028362)] get; }

		[System.Runtime.InteropServices.DispId(1745028361)]
		string LastMemoryDumpHexInitAddressToRead { [System.Runtime.InteropServices.DispId(1745028361)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745028360)]
		short LastMemoryDumpBytesToRead { [System.Runtime.InteropServices.DispId(1745028360)] get; }

		[System.Runtime.InteropServices.DispId(1745028359)]
		string LastMemoryDump { [System.Runtime.InteropServices.DispId(1745028359)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745028358)]
		short LastFiscalDocNumber { [System.Runtime.InteropServices.DispId(1745028358)] get; }

		[System.Runtime.InteropServices.DispId(1745028357)]
		short LastFiscalDocNumberOfLines { [System.Runtime.InteropServices.DispId(1745028357)] get; }

		[System.Runtime.InteropServices.DispId(1745028356)]
		short LastFiscalDocNumberOfHeaderLines { [System.Runtime.InteropServices.DispId(1745028356)] get; }

		[System.Runtime.InteropServices.DispId(1745028355)]
		bool LastFiscalDocPrintHeader { [System.Runtime.InteropServices.DispId(1745028355)] get; }

		[System.Runtime.InteropServices.DispId(1745028354)]
		bool LastFiscalDocDefaultPrintFiscalDoc { [System.Runtime.InteropServices.DispId(1745028354)] get; }

		[System.Runtime.InteropServices.DispId(1745028353)]
		short LastTrailerLineNumber { [System.Runtime.InteropServices.DispId(1745028353)] get; }

		[System.Runtime.InteropServices.DispId(1745028352)]
		string LastTrailerLineDescription { [System.Runtime.InteropServices.DispId(1745028352)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745028351)]
		string LastFSN { [System.Runtime.InteropServices.DispId(1745028351)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745028350)]
		string LastAPPROVAL { [System.Runtime.InteropServices.DispId(1745028350)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745028349)]
		string LastAREAID { [System.Runtime.InteropServices.DispId(1745028349)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745028348)]
		short LastSec { [System.Runtime.InteropServices.DispId(1745028348)] get; }

		[System.Runtime.InteropServices.DispId(1745028347)]
		short LastZReportNumber { [System.Runtime.InteropServices.DispId(1745028347)] get; }

		[System.Runtime.InteropServices.DispId(1745028346)]
		short LastTicketNumber { [System.Runtime.InteropServices.DispId(1745028346)] get; }

		[System.Runtime.InteropServices.DispId(1745028345)]
		short LastDocType { [System.Runtime.InteropServices.DispId(1745028345)] get; }

		[System.Runtime.InteropServices.DispId(1745028344)]
		short LastRowFont { [System.Runtime.InteropServices.DispId(1745028344)] get; }

		[System.Runtime.InteropServices.DispId(1745028343)]
		short LastOperationType { [System.Runtime.InteropServices.DispId(1745028343)] get; }

		[System.Runtime.InteropServices.DispId(1745028342)]
		short LastEJRowNumber { [System.Runtime.InteropServices.DispId(1745028342)] get; }

		/// <summary>
		/// The OLE DATE is converted to a DateTime the same way as LastDate, and the result carries
		/// DateTimeKind.Unspecified.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745028341)]
		System.DateTime LastTimeStamp { [System.Runtime.InteropServices.DispId(1745028341)] get; }

		[System.Runtime.InteropServices.DispId(1745028340)]
		string LastFMData { [System.Runtime.InteropServices.DispId(1745028340)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		[System.Runtime.InteropServices.DispId(1745028339)]
		string LastReportData { [System.Runtime.InteropServices.DispId(1745028339)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		/// <summary>
		/// OEMStringConversion is a read-write bool sent as VARIANT_BOOL. It follows the get-only
		/// block, so its getter and setter take the two slots after LastReportData.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745028546)]
		bool OEMStringConversion { [System.Runtime.InteropServices.DispId(1745028546)] get; [System.Runtime.InteropServices.DispId(1745028546)] [param: System.Runtime.InteropServices.In] set; }

		/// <summary>
		/// This has the same parameter list as the hidden PrintRecAjustment above, but a separate
		/// DispId and vtable slot. Both members have to stay, in their declared positions, for the
		/// slots to line up with the server.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810929)]
		short PrintRecAdjustment([System.Runtime.InteropServices.In] short OperatorCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Amount, [System.Runtime.InteropServices.In] short TypeMinus, [System.Runtime.InteropServices.In] short DepartmentCode, [System.Runtime.InteropServices.In] enumEPS_ALIGNLIGHT TextAlignment);

		[System.Runtime.InteropServices.DispId(1610810930)]
		short GetForeignCurrency([System.Runtime.InteropServices.In] short CurrencyCode);

		/// <summary>
		/// CurrencyChangeRate is a double, so it is not held to CURRENCY's four decimal places, and
		/// Spare is a trailing BSTR.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1610810931)]
		short SetForeignCurrency([System.Runtime.InteropServices.In] short CurrencyCode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CurrencyDescription, [System.Runtime.InteropServices.In] double CurrencyChangeRate, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare);

		[System.Runtime.InteropServices.DispId(1745028549)]
		short LastForeignCurrencyCode { [System.Runtime.InteropServices.DispId(1745028549)] get; }

		[System.Runtime.InteropServices.DispId(1745028548)]
		string LastForeignCurrencyDescription { [System.Runtime.InteropServices.DispId(1745028548)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

		/// <summary>
		/// LastForeignCurrencyChangeRate comes back as a double, the same type passed to
		/// SetForeignCurrency.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1745028547)]
		double LastForeignCurrencyChangeRate { [System.Runtime.InteropServices.DispId(1745028547)] get; }
	}
}
