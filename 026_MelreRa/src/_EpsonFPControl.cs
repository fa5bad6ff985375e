/*
 * Lets .NET code call a COM automation object whose members post receipt lines, payments and
 * adjustments, program department, PLU, VAT, currency and header tables, and print or read totals
 * and journal data, as their parameter lists show. Nothing is implemented here. The runtime maps
 * each member, in declaration order, onto a slot of the native interface and converts the
 * arguments on the way: decimals become CURRENCY, strings become BSTR and bools become
 * VARIANT_BOOL. None of the members uses PreserveSig, so a failing HRESULT surfaces as an
 * exception, and the short or int each member returns is the call's retval rather than the
 * HRESULT. Many features have two entry points with identical parameter shapes, an op-prefixed one
 * and an English-named one, each under its own DispId. The interface holds no state itself, so any
 * open port or socket and any receipt in progress belongs to the COM object behind it.
 */
namespace MelreRa {
    /// <summary>
    /// ComImport tells the runtime the type is defined in COM. The Guid is the interface ID used
    /// when a COM object is cast to this type, so changing it makes every such cast fail with an
    /// invalid-cast error. With no InterfaceType attribute the default is a dual interface: the
    /// slots declared here follow the IDispatch methods, and late-bound callers can use the DispIds
    /// instead. Inserting, removing or reordering members shifts every later vtable slot, so
    /// early-bound calls would land on the wrong native method. The TypeLibType flags are given as
    /// a raw short.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("AFFCDC8E-6056-4D25-9CBD-3E647A399953")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4304)))]
    public interface _EpsonFPControl {

        /// <summary>
        /// The marshaller copies the BSTR the native side returns into a managed string and then
        /// frees it. ErrorLevel is 16-bit and ErrorCode is 32-bit. An int constant that fits
        /// converts implicitly to short, so swapping two small literal arguments still compiles;
        /// naming them at the call site guards against that.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809462)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetLastErrorDescription([System.Runtime.InteropServices.InAttribute()] short ErrorLevel, [System.Runtime.InteropServices.InAttribute()] int ErrorCode);

        /// <summary>
        /// Takes only the operator code and returns a 16-bit value. Its parameter list matches
        /// OpenDrawer further down, but the two are separate vtable slots with separate DispIds.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809463)]
        short opApriCassetto([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// TipoCarta crosses the boundary as the enum's numeric value. Renumbering a member of
        /// enumEPS_PAPER therefore changes what the native side receives, and no compile error
        /// shows it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809464)]
        short opAlzoCarta([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] enumEPS_PAPER TipoCarta);

        /// <summary>
        /// ImportoAssegno is marshalled as CURRENCY, a 64-bit integer holding the amount times
        /// 10,000. For example 12.50m travels as 125000, and digits past the fourth decimal place
        /// cannot be carried.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809465)]
        short opAssegno([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoAssegno);

        /// <summary>
        /// Operator code only. Many members below share this one-short shape, so the compiler
        /// cannot catch calling the wrong one of them; a mix-up only shows at run time.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809466)]
        short opAttivazioneEuro([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Takes just the operator code. It has the same shape as opSBloccoTastiera,
        /// DisableKeyboard and EnableKeyboard, so only the method chosen tells these calls apart.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809467)]
        short opBloccoTastiera([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Importo defaults to 0.0000m. C# optional values are compiled into each caller, so
        /// changing this default reaches callers only after they are rebuilt. A call that omits
        /// Importo sends CURRENCY zero.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809468)]
        short opContante([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Importo = 0.0000m);

        /// <summary>
        /// NValuta is a 16-bit index placed before the amount. ImportoValuta defaults to zero, is
        /// baked into callers like the other optional values here, and crosses as CURRENCY scaled
        /// by 10,000.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809469)]
        short opContanteVal([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NValuta, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoValuta = 0.0000m);

        /// <summary>
        /// The operator code is a signed 16-bit value, so an int variable needs an explicit cast.
        /// In unchecked code, casting 40000 to short wraps to -25536 and sends that instead.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809470)]
        short opCorr([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// NCartaCC is a second short after the operator code. Both are plain 16-bit values, so
        /// passing them in the wrong order compiles and sends the operator number as the card
        /// index.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809471)]
        short opCredCC([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NCartaCC);

        /// <summary>
        /// Font is a 16-bit number and DescRiga a BSTR. The parameter is In only, so the marshaller
        /// allocates the BSTR for the call and frees it afterwards.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809472)]
        short opDatiSNoFisc([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short Font, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescRiga);

        /// <summary>
        /// Descr is sent as an In-only BSTR, so nothing the native side does to the buffer comes
        /// back into the caller's string.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809473)]
        short opDescAgg([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Descr);

        /// <summary>
        /// Returns object converted from a VARIANT, so the caller receives whatever the native side
        /// put in it: a boxed number, a string, or null for an empty VARIANT. Check the type before
        /// casting. EndNoFiscalReceipt has the same return shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809474)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object opEndSNoFisc([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Operator code only. It has the same shape as BeginNoFiscalReceipt under a different
        /// DispId.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809475)]
        short opIniSNoFisc([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// NumVisore and Cursore both default to 0 and follow the BSTR. The parameter list matches
        /// DisplayText, including those two zero defaults, which are compiled into callers.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809476)]
        short opMsgVisoreCortesia([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Descr, [System.Runtime.InteropServices.InAttribute()] short NumVisore = 0, [System.Runtime.InteropServices.InAttribute()] short Cursore = 0);

        /// <summary>
        /// NumConf and Conf are adjacent shorts, and only their order separates the index from the
        /// value. opReadConf takes NumConf alone, and SetConfigurazion and GetConfigurazion have
        /// the same two shapes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809477)]
        short opProgConf([System.Runtime.InteropServices.InAttribute()] short NumConf, [System.Runtime.InteropServices.InAttribute()] short Conf);

        /// <summary>
        /// Takes the NCartaCC index plus a BSTR description. opReadCredCC takes the same index
        /// alone.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809478)]
        short opProgCredCC([System.Runtime.InteropServices.InAttribute()] short NCartaCC, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescCartaCC);

        /// <summary>
        /// Five shorts in order: day, month, year, hours, minutes. SetDate has the same shape, and
        /// named arguments are the only guard against swapping day and month, which compiles either
        /// way.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809479)]
        short opProgDataOra([System.Runtime.InteropServices.InAttribute()] short Giorno, [System.Runtime.InteropServices.InAttribute()] short Mese, [System.Runtime.InteropServices.InAttribute()] short Anno, [System.Runtime.InteropServices.InAttribute()] short Ore, [System.Runtime.InteropServices.InAttribute()] short Minuti);

        /// <summary>
        /// NumFlag then Flag, both 16-bit. The shape matches SetFlags, while opReadFlag and
        /// GetFlags take the index alone.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809480)]
        short opProgFlag([System.Runtime.InteropServices.InAttribute()] short NumFlag, [System.Runtime.InteropServices.InAttribute()] short Flag);

        /// <summary>
        /// PerOpr is a float, so a value like 12.3 arrives as the nearest single-precision number,
        /// about 12.3000002, rather than exactly 12.3. CodOprSegr is another short that sits
        /// between the BSTR and that float.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809481)]
        short opProgOpr([System.Runtime.InteropServices.InAttribute()] short NumeroOperatore, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescOpr, [System.Runtime.InteropServices.InAttribute()] short CodOprSegr, [System.Runtime.InteropServices.InAttribute()] float PerOpr);

        /// <summary>
        /// Eleven parameters: three CURRENCY prices, the Item and NTassaRep shorts, a CURRENCY
        /// Limite, two more shorts and a BSTR. SetDepartment has the same types in the same order.
        /// Both calls are positional, so swapping two prices or two shorts compiles silently.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809482)]
        short opProgReparto([System.Runtime.InteropServices.InAttribute()] short NReparto, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescReparto, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo2, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo3, [System.Runtime.InteropServices.InAttribute()] short Item, [System.Runtime.InteropServices.InAttribute()] short NTassaRep, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Limite, [System.Runtime.InteropServices.InAttribute()] short GruppoStampa, [System.Runtime.InteropServices.InAttribute()] short SuperGruppoMerceologico, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string UMFattura);

        /// <summary>
        /// Takes the NRigaInt index and the DescInt text. SetHeaderLine has the same shape, and
        /// opReadRigaInt takes the index alone.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809483)]
        short opProgRigaInt([System.Runtime.InteropServices.InAttribute()] short NRigaInt, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescInt);

        /// <summary>
        /// Aliquota is a float, so 22.0 is exact but 4.1 arrives as about 4.0999999. The shape
        /// matches SetVatTable.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809484)]
        short opProgTassa([System.Runtime.InteropServices.InAttribute()] short NTassa, [System.Runtime.InteropServices.InAttribute()] float Aliquota);

        /// <summary>
        /// ValoreTicket travels as CURRENCY. NTipoTicket is the index that opReadTicket and
        /// opTicket also take.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809485)]
        short opProgTicket([System.Runtime.InteropServices.InAttribute()] short NTipoTicket, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescTicket, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ValoreTicket);

        /// <summary>
        /// ValoreValuta is a double, unlike the float rates elsewhere, so it keeps about 15
        /// significant digits. SetForeignCurrency takes the same three values plus a Spare BSTR.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809486)]
        short opProgValuta([System.Runtime.InteropServices.InAttribute()] short NValuta, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescValuta, [System.Runtime.InteropServices.InAttribute()] double ValoreValuta);

        /// <summary>
        /// NumRiga and TipoStampa are both short. The shape matches SetHeaderFont, and
        /// opReadTipoRigaInt takes NumRiga alone.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809487)]
        short opProgTipoRigaInt([System.Runtime.InteropServices.InAttribute()] short NumRiga, [System.Runtime.InteropServices.InAttribute()] short TipoStampa);

        /// <summary>
        /// Only the index goes in and only a 16-bit value comes back. The signature has no output
        /// parameter, so this call returns nothing else through the interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809488)]
        short opReadConf([System.Runtime.InteropServices.InAttribute()] short NumConf);

        /// <summary>
        /// Same read pattern as opReadConf: one index in, one short out, keyed by the NCartaCC used
        /// in opProgCredCC.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809489)]
        short opReadCredCC([System.Runtime.InteropServices.InAttribute()] short NCartaCC);

        /// <summary>
        /// Has no parameters, the same empty shape as GetDate. The only value returned through this
        /// call fits in 16 bits.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809490)]
        short opReadDataOra();

        /// <summary>
        /// Index-only read with the same shape as GetFlags. NumFlag is the index opProgFlag writes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809491)]
        short opReadFlag([System.Runtime.InteropServices.InAttribute()] short NumFlag);

        /// <summary>
        /// Takes the operator code rather than a table index. The 16-bit result is the only data
        /// this signature returns.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809492)]
        short opReadMatrFisc([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// The only argument is NumeroOperatore, the same index opProgOpr writes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809493)]
        short opReadOpr([System.Runtime.InteropServices.InAttribute()] short NumeroOperatore);

        /// <summary>
        /// Reads by NReparto, the index opProgReparto writes. GetDepartment has the same shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809494)]
        short opReadReparto([System.Runtime.InteropServices.InAttribute()] short NReparto);

        /// <summary>
        /// NTassa is the index used by opProgTassa. GetVatTable has the same shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809495)]
        short opReadTassa([System.Runtime.InteropServices.InAttribute()] short NTassa);

        /// <summary>
        /// NTipoTicket matches the first parameter of opProgTicket.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809496)]
        short opReadTicket([System.Runtime.InteropServices.InAttribute()] short NTipoTicket);

        /// <summary>
        /// NValuta matches the first parameter of opProgValuta and GetForeignCurrency.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809497)]
        short opReadValuta([System.Runtime.InteropServices.InAttribute()] short NValuta);

        /// <summary>
        /// NumRiga is the index used by opProgTipoRigaInt. GetHeaderFont has the same shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809498)]
        short opReadTipoRigaInt([System.Runtime.InteropServices.InAttribute()] short NumRiga);

        /// <summary>
        /// Six parameters, the last two optional: TipoPrezzo defaults to 1 and CodProd to a fixed
        /// string of zero characters, both compiled into callers. To pass CodProd while keeping
        /// TipoPrezzo at 1, name the argument; a positional call must fill TipoPrezzo first.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809499)]
        short opReparto([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.InAttribute()] short Rep, [System.Runtime.InteropServices.InAttribute()] short TipoPrezzo = 1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// PercReparto is a float. opRepartoPercMinus has the identical shape, so only the method
        /// chosen tells the two apart.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809500)]
        short opRepartoPercPlus([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] float PercReparto);

        /// <summary>
        /// Same shape as opRepartoPercPlus, with the same single-precision limits on PercReparto.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809501)]
        short opRepartoPercMinus([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] float PercReparto);

        /// <summary>
        /// Qta is a 16-bit whole number, so fractional quantities or quantities above 32,767 cannot
        /// be passed; opRepartoQDec carries a float instead. The order is text, quantity, price,
        /// department, then the two defaults.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809502)]
        short opRepartoQInt([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.InAttribute()] short Qta, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.InAttribute()] short Rep, [System.Runtime.InteropServices.InAttribute()] short TipoPrezzo = 1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// QtaDec is a float, so 0.3 reaches the native side as about 0.30000001. Otherwise the
        /// shape matches opRepartoQInt, including the two baked-in defaults.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809503)]
        short opRepartoQDec([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.InAttribute()] float QtaDec, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.InAttribute()] short Rep, [System.Runtime.InteropServices.InAttribute()] short TipoPrezzo = 1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// Same parameter list as opReparto, defaults included, under its own DispId. Calling one
        /// where the other was meant still compiles.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809504)]
        short opRepartoStorno([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.InAttribute()] short Rep, [System.Runtime.InteropServices.InAttribute()] short TipoPrezzo = 1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// Float-quantity form of opRepartoStorno, with parameters in the same order as
        /// opRepartoQDec.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809505)]
        short opRepartoStornoQDec([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.InAttribute()] float QtaDec, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.InAttribute()] short Rep, [System.Runtime.InteropServices.InAttribute()] short TipoPrezzo = 1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// 16-bit-quantity form of opRepartoStorno, with parameters in the same order as
        /// opRepartoQInt.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809506)]
        short opRepartoStornoQInt([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.InAttribute()] short Qta, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.InAttribute()] short Rep, [System.Runtime.InteropServices.InAttribute()] short TipoPrezzo = 1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// Same shape as opReparto and opRepartoStorno, so only the DispId and vtable slot separate
        /// the three.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809507)]
        short opRepartoReso([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.InAttribute()] short Rep, [System.Runtime.InteropServices.InAttribute()] short TipoPrezzo = 1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// Integer-quantity form of opRepartoReso, with parameters in the same order as
        /// opRepartoQInt.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809508)]
        short opRepartoResoQInt([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.InAttribute()] short Qta, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.InAttribute()] short Rep, [System.Runtime.InteropServices.InAttribute()] short TipoPrezzo = 1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// Unlike its siblings, Rep is passed by reference with In and Out. Callers must write ref
        /// and supply a variable, not a literal, and the call may overwrite that variable with a
        /// value from the native side. TipoPrezzo and CodProd after it still keep their defaults.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809509)]
        short opRepartoResoQDec([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.InAttribute()] float QtaDec, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref short Rep, [System.Runtime.InteropServices.InAttribute()] short TipoPrezzo = 1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// Operator code only. Nothing else reaches the native side, so whatever this call acts on
        /// is state held by the COM object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809510)]
        short opRiavvioStampaDaFineCarta([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// NRiga short then DescRiga BSTR. opPromoAgg has the same shape with its own index.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809511)]
        short opRigheAgg([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NRiga, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescRiga);

        /// <summary>
        /// Operator code only. It shares its shape with the other one-argument calls, so a swap
        /// between them is invisible to the compiler.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809512)]
        short opRistampaScontr([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Takes just the operator code, like opBloccoTastiera. The shape is the same as
        /// EnableKeyboard.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809513)]
        short opSBloccoTastiera([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Operator code only. opStampaVisSubtotale and PrintRecSubtotal take an extra enum and
        /// BSTR on top of it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809514)]
        short opSubTot([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Importo crosses as CURRENCY, so a negative amount keeps its sign in the scaled 64-bit
        /// integer. The shape matches opRepartoAbbuono.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809515)]
        short opSubTotAbbuono([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// Perc is a float. opSubTotPercMinus has an identical signature, as do the
        /// department-level percent calls.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809516)]
        short opSubTotPercPlus([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] float Perc);

        /// <summary>
        /// Identical signature to opSubTotPercPlus, so only the method name separates the two.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809517)]
        short opSubTotPercMinus([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] float Perc);

        /// <summary>
        /// Takes the NTipoTicket index, then a CURRENCY ValoreTicket. opProgTicket stores the same
        /// pair with a description between them.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809518)]
        short opTicket([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NTipoTicket, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ValoreTicket);

        /// <summary>
        /// Operator code only, returning a short. It shares its shape with many calls here, so the
        /// compiler cannot catch a wrong choice.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809519)]
        short opVoidTot([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Operator code only. opXTotFinPer has the identical signature and differs only in DispId,
        /// so a copy-paste slip between the two compiles.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809520)]
        short opXTotFinGior([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Identical signature to opXTotFinGior. Only the slot and DispId differ.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809521)]
        short opXTotFinPer([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// NumeroOperatore follows the operator code. Both are shorts, so calls with (1, 5) and (5,
        /// 1) both compile but send different values.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809522)]
        short opXTotOprGior([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NumeroOperatore);

        /// <summary>
        /// Same two-short shape as opXTotOprGior. Keep the operator code first and NumeroOperatore
        /// second.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809523)]
        short opXTotOprPer([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NumeroOperatore);

        /// <summary>
        /// Operator code only. opXTotOrePer matches it exactly.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809524)]
        short opXTotOreGior([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Operator code only, the same shape as opXTotOreGior.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809525)]
        short opXTotOrePer([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// NumeroReparto is the second short after the operator code. It is a 16-bit index like the
        /// NReparto used by opProgReparto.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809526)]
        short opXTotRepGior([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NumeroReparto);

        /// <summary>
        /// Same two-short shape as opXTotRepGior.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809527)]
        short opXTotRepPer([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NumeroReparto);

        /// <summary>
        /// Operator code only. The many Z-prefixed calls below share this shape or add one or two
        /// shorts.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809528)]
        short opZChiusuraFisc([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Operator code only. It matches opXTotFinGior exactly apart from DispId and slot.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809529)]
        short opZTotFinGior([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Operator code only, the same shape as opXTotOreGior.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809530)]
        short opZTotOreGior([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Operator code then NumeroOperatore, mirroring opXTotOprGior.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809531)]
        short opZTotOprGior([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NumeroOperatore);

        /// <summary>
        /// Operator code only, mirroring opXTotFinPer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809532)]
        short opZTotFinPer([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Operator code only, mirroring opXTotOrePer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809533)]
        short opZTotOrePer([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Operator code then NumeroOperatore, mirroring opXTotOprPer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809534)]
        short opZTotOprPer([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NumeroOperatore);

        /// <summary>
        /// Operator code only. It has the same shape as opZChiusuraFisc and the other single-short
        /// Z calls.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809535)]
        short opZFiscMem([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Returns nothing, so there is no status value to check. A failure can only show as the
        /// exception raised for a failing HRESULT. The port opened here belongs to the COM object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809536)]
        void PortOpen();

        /// <summary>
        /// Void like PortOpen, so success is shown only by the absence of an exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809537)]
        void PortClose();

        /// <summary>
        /// The bool crosses as VARIANT_BOOL, where true is -1; the marshaller turns any nonzero
        /// value into true.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809538)]
        bool PortIsOpen();

        /// <summary>
        /// CURRENCY amount with no default, unlike opContante. DispIds jump here from 1610809538 at
        /// PortIsOpen to 1610809595, a gap of 57, so a DispId cannot be worked out from a member's
        /// position.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809595)]
        short opContanteEntrate([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// Same signature as opContanteEntrate, so only the method chosen decides which total the
        /// amount goes to on the native side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809596)]
        short opContanteUscite([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// The NContante index precedes the CURRENCY amount. opProgContanteConDesc and
        /// opReadContDesc use the same index.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809597)]
        short opContanteConDesc([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NContante, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoContante);

        /// <summary>
        /// DescrMsg is the only data beyond the operator code and crosses as an In-only BSTR.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809598)]
        short opMsgPromo([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescrMsg);

        /// <summary>
        /// Takes the NContante index and a BSTR description. opReadContDesc reads by the same
        /// index.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809599)]
        short opProgContanteConDesc([System.Runtime.InteropServices.InAttribute()] short NContante, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescContante);

        /// <summary>
        /// ImportoAbbuono is CURRENCY, with the same shape as opSubTotAbbuono.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809600)]
        short opRepartoAbbuono([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoAbbuono);

        /// <summary>
        /// Operator code only. DispIds jump from 1610809600 to 1610809681 here, another gap of 81.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809681)]
        short opScontrino([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// CURRENCY Importo after the operator code, the same shape as opContanteEntrate.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809682)]
        short opContanteRecCredito([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// Same shape as opAssegno, with the amount again scaled by 10,000 in transit.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809683)]
        short opAssegnoRecCredito([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoAssegno);

        /// <summary>
        /// Operator code and a CURRENCY check amount, the same shape as opAssegnoUscite.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809684)]
        short opAssegnoEntrate([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoAssegno);

        /// <summary>
        /// Identical signature to opAssegnoEntrate.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809685)]
        short opAssegnoUscite([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoAssegno);

        /// <summary>
        /// NValuta index then a CURRENCY amount. Neither value is optional here, unlike in
        /// opAssegnoVal.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809686)]
        short opAssegnoEntrateVal([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NValuta, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoValuta);

        /// <summary>
        /// Identical signature to opAssegnoEntrateVal.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809687)]
        short opAssegnoUsciteVal([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NValuta, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoValuta);

        /// <summary>
        /// Mirrors opContanteVal: NValuta index, then an amount that defaults to zero and is
        /// compiled into callers.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809688)]
        short opAssegnoVal([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NValuta, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoValuta = 0.0000m);

        /// <summary>
        /// Numero is a 32-bit int, unlike the 16-bit indexes elsewhere, so values up to
        /// 2,147,483,647 pass without a cast.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809689)]
        short opNonCalcola([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] int Numero);

        /// <summary>
        /// NValuta then a CURRENCY amount, the same shape as opAssegnoEntrateVal.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809690)]
        short opContanteEntrateVal([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NValuta, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoValuta);

        /// <summary>
        /// Identical signature to opContanteEntrateVal.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809691)]
        short opContanteUsciteVal([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NValuta, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ImportoValuta);

        /// <summary>
        /// PartitaIVA crosses as text, so leading zeros survive. They would be lost if it were
        /// stored as a number before the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809692)]
        short opPartitaIVA([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string PartitaIVA);

        /// <summary>
        /// CodiceFiscale is sent as an In-only BSTR after the operator code.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809693)]
        short opCodFiscale([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string CodiceFiscale);

        /// <summary>
        /// Three shorts, then a bool marshalled as VARIANT_BOOL, then a BSTR. SetInvoiceParameters
        /// has the same types in the same order.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809694)]
        short opProgParFatt([System.Runtime.InteropServices.InAttribute()] short NumFatt, [System.Runtime.InteropServices.InAttribute()] short NumRigheTot, [System.Runtime.InteropServices.InAttribute()] short NumRigheInTesta, [System.Runtime.InteropServices.InAttribute()] bool StampaIntestazione, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescEsenzione);

        /// <summary>
        /// No parameters. GetInvoiceParameters has the same empty shape, and each returns only a
        /// short.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809695)]
        short opReadParFatt();

        /// <summary>
        /// Reads by the NContante index written through opProgContanteConDesc.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809696)]
        short opReadContDesc([System.Runtime.InteropServices.InAttribute()] short NContante);

        /// <summary>
        /// CodPLU is a 16-bit PLU index placed after the operator code.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809697)]
        short opXTotPLUGior([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short CodPLU);

        /// <summary>
        /// Same two-short shape as opXTotPLUGior.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809698)]
        short opXTotPLUPer([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short CodPLU);

        /// <summary>
        /// The second short is named CodicePLU here but plays the same positional role as CodPLU in
        /// opXTotPLUGior.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809699)]
        short opZTotPLUGior([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short CodicePLU);

        /// <summary>
        /// Same two-short shape as opZTotPLUGior.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809700)]
        short opZTotPLUPer([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short CodicePLU);

        /// <summary>
        /// N1 and N2 follow the operator code as plain shorts. PrintFMReportByNumber has the same
        /// shape, and a reversed range compiles unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809701)]
        short opZFNumPro([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short N1, [System.Runtime.InteropServices.InAttribute()] short N2);

        /// <summary>
        /// Seven shorts: operator code, then day, month and year of the first date, then day, month
        /// and year of the second. PrintFMReportByDate has the same layout.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809702)]
        short opZFDate([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short DD1, [System.Runtime.InteropServices.InAttribute()] short MM1, [System.Runtime.InteropServices.InAttribute()] short YYYY1, [System.Runtime.InteropServices.InAttribute()] short DD2, [System.Runtime.InteropServices.InAttribute()] short MM2, [System.Runtime.InteropServices.InAttribute()] short YYYY2);

        /// <summary>
        /// Same seven-short layout as opZFDate. PrintFMReportSummingByDate matches it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809703)]
        short opZSommaSFDate([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short DD1, [System.Runtime.InteropServices.InAttribute()] short MM1, [System.Runtime.InteropServices.InAttribute()] short YYYY1, [System.Runtime.InteropServices.InAttribute()] short DD2, [System.Runtime.InteropServices.InAttribute()] short MM2, [System.Runtime.InteropServices.InAttribute()] short YYYY2);

        /// <summary>
        /// Periodo is an enum passed as its numeric value, followed by the NReparto index.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809704)]
        short opReadTotaleFinanziarioReparto([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.InAttribute()] short NReparto);

        /// <summary>
        /// Period enum only. Most opReadTotaleFinanziario calls below share this one-argument
        /// shape, and only the name picks the total.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809705)]
        short opReadTotaleFinanziarioResi([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum only, the same shape as opReadTotaleFinanziarioResi.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809706)]
        short opReadTotaleFinanziarioStorni([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum only. Choosing the wrong member of this family still compiles.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809707)]
        short opReadTotaleFinanziarioCorrezioni([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum only, returning a 16-bit value like the rest of the family.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809708)]
        short opReadTotaleFinanziarioAnnulliScontrino([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum only. Its percent counterpart follows.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809709)]
        short opReadTotaleFinanziarioScontiVal([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum only, the same shape as opReadTotaleFinanziarioScontiVal.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809710)]
        short opReadTotaleFinanziarioScontiPerc([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum only. The value-based counterpart is opReadTotaleFinanziarioMaggiorazioniVal
        /// at DispId 1610809816.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809711)]
        short opReadTotaleFinanziarioMaggiorazioniPerc([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum only. The check-based counterpart is
        /// opReadTotaleFinanziarioRecCreditiAssegni.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809712)]
        short opReadTotaleFinanziarioRecCreditiContanti([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum plus NumeroValuta. This is one of the family members that takes a second
        /// 16-bit index.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809713)]
        short opReadTotaleFinanziarioEntrateCont([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.InAttribute()] short NumeroValuta);

        /// <summary>
        /// Same two-argument shape as opReadTotaleFinanziarioEntrateCont.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809714)]
        short opReadTotaleFinanziarioUsciteCont([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.InAttribute()] short NumeroValuta);

        /// <summary>
        /// Period enum plus NumeroValuta, like the entrate and uscite reads.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809715)]
        short opReadTotaleFinanziarioContantiVal([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.InAttribute()] short NumeroValuta);

        /// <summary>
        /// Period enum only. opReadTotaleFinanziarioContantiVal adds a NumeroValuta index.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809716)]
        short opReadTotaleFinanziarioContanti([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum only, mirroring opReadTotaleFinanziarioRecCreditiContanti.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809717)]
        short opReadTotaleFinanziarioRecCreditiAssegni([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum plus NumeroValuta, the same shape as the cash entrate read.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809718)]
        short opReadTotaleFinanziarioEntrateAssegni([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.InAttribute()] short NumeroValuta);

        /// <summary>
        /// Same shape as opReadTotaleFinanziarioEntrateAssegni.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809719)]
        short opReadTotaleFinanziarioUsciteAssegni([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.InAttribute()] short NumeroValuta);

        /// <summary>
        /// Period enum plus NumeroValuta. Unlike the cash total at 482, this check total takes the
        /// index.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809720)]
        short opReadTotaleFinanziarioAssegni([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.InAttribute()] short NumeroValuta);

        /// <summary>
        /// The second argument is the NCartaCC index used by opProgCredCC.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809721)]
        short opReadTotaleFinanziarioCredCC([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.InAttribute()] short NCartaCC);

        /// <summary>
        /// NTicket is the second argument. Its value space matches the NTipoTicket used by
        /// opProgTicket.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809722)]
        short opReadTotaleFinanziarioTicket([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.InAttribute()] short NTicket);

        /// <summary>
        /// NTassa is the second argument, the same index opProgTassa and opReadTassa take.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809723)]
        short opReadTotaleFinanziarioTasse([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.InAttribute()] short NTassa);

        /// <summary>
        /// Period enum only.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809724)]
        short opReadTotaleFinanziarioApertureCassetto([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum only. Its companions for receipts and fiscal receipts follow.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809725)]
        short opReadTotaleFinanziarioFatture([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum only.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809726)]
        short opReadTotaleFinanziarioRicevute([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum only.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809727)]
        short opReadTotaleFinanziarioScontriniFiscali([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum only. The only thing separating it from the neighbouring reads is the DispId
        /// and slot.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809728)]
        short opReadTotaleFinanziarioScontriniMemoriaFiscale([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum only.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809729)]
        short opReadTotaleFinanziarioScontriniNonFiscali([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum plus the NContante index from opProgContanteConDesc.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809730)]
        short opReadTotaleFinanziarioContantiConDesc([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo, [System.Runtime.InteropServices.InAttribute()] short NContante);

        /// <summary>
        /// NumeroFattura is a 32-bit int, unlike most indexes here. PrintInvoice has the same
        /// short-and-int shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809811)]
        short opFattura([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] int NumeroFattura);

        /// <summary>
        /// Same short-and-int shape as opFattura. PrintFiscalDocument matches it too.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809812)]
        short opRicFiscale([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] int NumeroRicevuta);

        /// <summary>
        /// Takes the NRigaPromo index and a BSTR line. The shape matches opRigheAgg.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809813)]
        short opPromoAgg([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short NRigaPromo, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescPromo);

        /// <summary>
        /// Period enum only.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809814)]
        short opReadTotaleFinanziarioChiusureGiornaliere([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum only, the same as the other single-argument totals.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809815)]
        short opReadTotaleFinanziarioFiscaleGiornaliero([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Period enum only, the value-based counterpart of
        /// opReadTotaleFinanziarioMaggiorazioniPerc.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809816)]
        short opReadTotaleFinanziarioMaggiorazioniVal([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Operator code only. GetFiscalReceiptNumber has the same shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809817)]
        short opReadNumeroScontrino([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// TipoBarcode is a short given before the BarCode text. opPrintBarcodeExtended takes five
        /// layout shorts and two extra strings in addition.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809818)]
        short opPrintBarcode([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short TipoBarcode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string BarCode);

        /// <summary>
        /// ValReparto crosses as CURRENCY after the operator code.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809819)]
        short opRepartoValPlus([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ValReparto);

        /// <summary>
        /// Same shape as opRepartoValPlus, applied through a different slot.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809820)]
        short opSubTotValPlus([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal ValSubTotPlus);

        /// <summary>
        /// The float Qta comes before DescProd, which is the reverse of the Q calls. PrintRecItem
        /// has exactly this order and these types. Allineamento is an enum sent as its numeric
        /// value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809821)]
        short opRepartoLight([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] float Qta, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.InAttribute()] short Rep, [System.Runtime.InteropServices.InAttribute()] enumEPS_ALIGNLIGHT Allineamento);

        /// <summary>
        /// Operator code only. PrinterStatus has the same shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809822)]
        short opReadStato([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// FullFilePath is handed over as text. Nothing in this declaration reads or checks the
        /// file.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809823)]
        short opProgLogoGrafico([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string FullFilePath);

        /// <summary>
        /// Six shorts: operator code, day, month, year, then N1 and N2. All are positional, so a
        /// misplaced value compiles unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809824)]
        short opZDGFENumPro([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short dd, [System.Runtime.InteropServices.InAttribute()] short MM, [System.Runtime.InteropServices.InAttribute()] short YYYY, [System.Runtime.InteropServices.InAttribute()] short N1, [System.Runtime.InteropServices.InAttribute()] short N2);

        /// <summary>
        /// Same seven-short layout as opZFDate: operator code, first date, second date.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809825)]
        short opZDGFEDate([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short DD1, [System.Runtime.InteropServices.InAttribute()] short MM1, [System.Runtime.InteropServices.InAttribute()] short YYYY1, [System.Runtime.InteropServices.InAttribute()] short DD2, [System.Runtime.InteropServices.InAttribute()] short MM2, [System.Runtime.InteropServices.InAttribute()] short YYYY2);

        /// <summary>
        /// Same six shorts as opZDGFENumPro plus a FirstRead bool sent as VARIANT_BOOL. Only that
        /// bool distinguishes two calls that have otherwise equal arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809826)]
        short opReadDGFENumPro([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short dd, [System.Runtime.InteropServices.InAttribute()] short MM, [System.Runtime.InteropServices.InAttribute()] short YYYY, [System.Runtime.InteropServices.InAttribute()] short N1, [System.Runtime.InteropServices.InAttribute()] short N2, [System.Runtime.InteropServices.InAttribute()] bool FirstRead);

        /// <summary>
        /// The seven-short date layout followed by FirstRead, mirroring opReadDGFENumPro.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809827)]
        short opReadDGFEDate([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short DD1, [System.Runtime.InteropServices.InAttribute()] short MM1, [System.Runtime.InteropServices.InAttribute()] short YYYY1, [System.Runtime.InteropServices.InAttribute()] short DD2, [System.Runtime.InteropServices.InAttribute()] short MM2, [System.Runtime.InteropServices.InAttribute()] short YYYY2, [System.Runtime.InteropServices.InAttribute()] bool FirstRead);

        /// <summary>
        /// LenCommands is a 32-bit int that travels separately from the Extra string. Nothing in
        /// the signature ties the two together, so the caller must keep them consistent.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809917)]
        short opActivateESCPOSCommand([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] int LenCommands, [System.Runtime.InteropServices.InAttribute()] bool NotUsed, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Extra);

        /// <summary>
        /// Takes a description, a CURRENCY amount, a payment enum, an Index and a SxDx short.
        /// PrintRecTotal differs only in taking an alignment enum where this takes SxDx.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809918)]
        short opPaymentLight([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescPayment, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Importo, [System.Runtime.InteropServices.InAttribute()] enumPAYMENT_TYPE TypePayment, [System.Runtime.InteropServices.InAttribute()] short Index, [System.Runtime.InteropServices.InAttribute()] short SxDx);

        /// <summary>
        /// DescHeader is the only data after the operator code and is sent as an In-only BSTR.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809919)]
        short opHeaderAggiuntivo([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescHeader);

        /// <summary>
        /// No parameters. ReadGranTotal has the same empty shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809920)]
        short opReadGranTotale();

        /// <summary>
        /// The order is text, CURRENCY amount, TypeMinus, Rep, SxDx. PrintRecAdjustment has the
        /// same order but an enum in the last position.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809921)]
        short opValMinusLight([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Desc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Importo, [System.Runtime.InteropServices.InAttribute()] short TypeMinus, [System.Runtime.InteropServices.InAttribute()] short Rep, [System.Runtime.InteropServices.InAttribute()] short SxDx);

        /// <summary>
        /// Float QtaDec follows the description. PrintRecVoidItem matches this order, with an enum
        /// instead of SxDx.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809922)]
        short opRepartoStornoLight([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.InAttribute()] float QtaDec, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.InAttribute()] short Rep, [System.Runtime.InteropServices.InAttribute()] short SxDx);

        /// <summary>
        /// Same shape as opRepartoStornoLight. PrintRecRefund pairs with it, with an enum in the
        /// last position.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809923)]
        short opRepartoResoLight([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescProd, [System.Runtime.InteropServices.InAttribute()] float QtaDec, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Prezzo, [System.Runtime.InteropServices.InAttribute()] short Rep, [System.Runtime.InteropServices.InAttribute()] short SxDx);

        /// <summary>
        /// Ten parameters: the operator code, five layout shorts (Position, Width, Lenght, HRI,
        /// HRIF), two extra strings, the barcode type and the barcode text. PrintBarcode has the
        /// same layout, so all are positional and adjacent shorts can swap silently.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809924)]
        short opPrintBarcodeExtended([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short Position, [System.Runtime.InteropServices.InAttribute()] short Width, [System.Runtime.InteropServices.InAttribute()] short Lenght, [System.Runtime.InteropServices.InAttribute()] short HRI, [System.Runtime.InteropServices.InAttribute()] short HRIF, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Extra1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Extra2, [System.Runtime.InteropServices.InAttribute()] short TypeBarcode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string BarCode);

        /// <summary>
        /// Operator code only. EJStatus has the same shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809925)]
        short opReadDGFEState([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Operator code only. EJFormat matches it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809926)]
        short opDGFEFormat([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// Takes no operator code, only the RandomNumber and Keyword shorts. The six opT calls
        /// share this leading pair.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809927)]
        short opTActiveTicketMode([System.Runtime.InteropServices.InAttribute()] short RandomNumber, [System.Runtime.InteropServices.InAttribute()] short Keyword);

        /// <summary>
        /// Same two-short signature as opTActiveTicketMode.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809928)]
        short opTOpenTicket([System.Runtime.InteropServices.InAttribute()] short RandomNumber, [System.Runtime.InteropServices.InAttribute()] short Keyword);

        /// <summary>
        /// Takes the RandomNumber and Keyword pair, then TypePrint, FontRow and the row text as a
        /// BSTR.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809929)]
        short opTPrintTicket([System.Runtime.InteropServices.InAttribute()] short RandomNumber, [System.Runtime.InteropServices.InAttribute()] short Keyword, [System.Runtime.InteropServices.InAttribute()] short TypePrint, [System.Runtime.InteropServices.InAttribute()] short FontRow, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string RowToPrint);

        /// <summary>
        /// Same two-short signature as opTOpenTicket.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809930)]
        short opTCloseTicket([System.Runtime.InteropServices.InAttribute()] short RandomNumber, [System.Runtime.InteropServices.InAttribute()] short Keyword);

        /// <summary>
        /// Same two-short signature as opTCloseTicket, so the compiler cannot tell a cancel from a
        /// close.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809931)]
        short opTCancelTicket([System.Runtime.InteropServices.InAttribute()] short RandomNumber, [System.Runtime.InteropServices.InAttribute()] short Keyword);

        /// <summary>
        /// Same two-short signature as the other opT calls that take only the pair.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809932)]
        short opTDeactiveTicketMode([System.Runtime.InteropServices.InAttribute()] short RandomNumber, [System.Runtime.InteropServices.InAttribute()] short Keyword);

        /// <summary>
        /// Four shorts, then two BSTRs, with Extra optional and compiled into callers. PrintRecText
        /// has the same shape and default.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810011)]
        short opAddRowDesc([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] short TipoRiga, [System.Runtime.InteropServices.InAttribute()] short NumRiga, [System.Runtime.InteropServices.InAttribute()] short PrintFont, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string RowDesc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Extra = "");

        /// <summary>
        /// Reads by the NRigaInt index written by opProgRigaInt. GetHeaderLine has the same shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810012)]
        short opReadRigaInt([System.Runtime.InteropServices.InAttribute()] short NRigaInt);

        /// <summary>
        /// Takes a single BSTR and no operator code. Its name does not follow the op or English
        /// naming patterns of its neighbours.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810013)]
        short OutputStr([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string OutputSt);

        /// <summary>
        /// Operator code only. BeginFiscalReceipt has the same shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810130)]
        short opApriScontrinoFiscale([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// TipoRichiesta is an enum sent as its numeric value, and SpareWord is an In-only BSTR.
        /// PrintRecSubtotal has the same shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810131)]
        short opStampaVisSubtotale([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] enumTipoStampaVisSubTotale TipoRichiesta, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string SpareWord);

        /// <summary>
        /// Takes CodPLU, text, three CURRENCY prices, the NRep short and a barcode string. SetPLU
        /// has the same layout.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810132)]
        short opProgPLUTable([System.Runtime.InteropServices.InAttribute()] short CodPLU, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescPLU, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price2, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price3, [System.Runtime.InteropServices.InAttribute()] short NRep, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string BarCode);

        /// <summary>
        /// NKey and CodPLU are adjacent shorts. opReadDirectPLUKey takes NKey alone.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810133)]
        short opProgDirectPLUKey([System.Runtime.InteropServices.InAttribute()] short NKey, [System.Runtime.InteropServices.InAttribute()] short CodPLU);

        /// <summary>
        /// PS2Key and PS2Function are two shorts. opReadPS2Key reads by PS2Key.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810134)]
        short opProgPS2Key([System.Runtime.InteropServices.InAttribute()] short PS2Key, [System.Runtime.InteropServices.InAttribute()] short PS2Function);

        /// <summary>
        /// Nine parameters mixing shorts, an enum, two BSTRs, a CURRENCY price and a trailing
        /// DummyBytes BSTR. NRep and CodPLU are both shorts after the price, so their order is easy
        /// to flip unnoticed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810135)]
        short opProgSalesPromotionTable([System.Runtime.InteropServices.InAttribute()] short NumPromotion, [System.Runtime.InteropServices.InAttribute()] enumEPS_PROMO_TYPE TypePromotion, [System.Runtime.InteropServices.InAttribute()] short CodTastiera, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string BarCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DescrPromo, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price, [System.Runtime.InteropServices.InAttribute()] short NRep, [System.Runtime.InteropServices.InAttribute()] short CodPLU, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string DummyBytes);

        /// <summary>
        /// Reads by CodPLU. GetPLU has the same shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810136)]
        short opReadPLUTable([System.Runtime.InteropServices.InAttribute()] short CodPLU);

        /// <summary>
        /// Reads by NKey, the first argument of opProgDirectPLUKey.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810137)]
        short opReadDirectPLUKey([System.Runtime.InteropServices.InAttribute()] short NKey);

        /// <summary>
        /// Reads by PS2Key, the first argument of opProgPS2Key.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810138)]
        short opReadPS2Key([System.Runtime.InteropServices.InAttribute()] short PS2Key);

        /// <summary>
        /// Takes a CodPLU index and no operator code.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810139)]
        short opResetTotItemAmountPLU([System.Runtime.InteropServices.InAttribute()] short CodPLU);

        /// <summary>
        /// Reads by NumPromotion, the first argument of opProgSalesPromotionTable.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810140)]
        short opReadSalesPromotionTable([System.Runtime.InteropServices.InAttribute()] short NumPromotion);

        /// <summary>
        /// The promotion enum comes before NumPromotion, which is the reverse of
        /// opProgSalesPromotionTable's order.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810141)]
        short opResetSalesPromotionTableAmount([System.Runtime.InteropServices.InAttribute()] enumEPS_PROMO_TYPE TypePromotion, [System.Runtime.InteropServices.InAttribute()] short NumPromotion);

        /// <summary>
        /// Same enum-then-index shape as opResetSalesPromotionTableAmount.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810142)]
        short opReadSalesPromotionTableAmount([System.Runtime.InteropServices.InAttribute()] enumEPS_PROMO_TYPE TypePromotion, [System.Runtime.InteropServices.InAttribute()] short NumPromotion);

        /// <summary>
        /// Reads by CodPLU, the same index opResetTotItemAmountPLU takes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810143)]
        short opReadTotItemAmountPLU([System.Runtime.InteropServices.InAttribute()] short CodPLU);

        /// <summary>
        /// Returns a 32-bit int rather than the short used by the op calls and the void used by
        /// PortOpen.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810144)]
        int SocketOpen();

        /// <summary>
        /// Same int-returning, parameterless shape as SocketOpen.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810145)]
        int SocketClose();

        /// <summary>
        /// handleSocket is passed by reference with In and Out, so callers must supply an int
        /// variable, which the call may overwrite. The bool result crosses as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810233)]
        bool SocketIsOpen([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int handleSocket);

        /// <summary>
        /// Period enum only. DispIds jump again here, from 1610810233 to 1610810322.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810322)]
        short opReadTotaleFinanziarioNoteDiCredito([System.Runtime.InteropServices.InAttribute()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// MatricolaFiscale is sent as text after the operator code, so any leading zeros survive.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810414)]
        short opProgMatricolaFiscale([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string MatricolaFiscale);

        /// <summary>
        /// Operator code only. PrinterReset has the same shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810415)]
        short opResetPrinter([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// No parameters, the same shape as opReadGranTotale.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810416)]
        short opReadGranTotaleNdc();

        /// <summary>
        /// Operator code only.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810417)]
        short opTestPrinter([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// The NContante index then a CURRENCY Importo. opReadContanteConDescrizionePredefinito
        /// reads by the same index.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810510)]
        short opProgContanteConDescPredefinito([System.Runtime.InteropServices.InAttribute()] short NContante, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// Reads by the NContante index written by opProgContanteConDescPredefinito.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810511)]
        short opReadContanteConDescrizionePredefinito([System.Runtime.InteropServices.InAttribute()] short NContante);

        /// <summary>
        /// Day, month and year as three shorts, with no operator code.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810607)]
        short opProgDatePeriodicalCheck([System.Runtime.InteropServices.InAttribute()] short Giorno, [System.Runtime.InteropServices.InAttribute()] short Mese, [System.Runtime.InteropServices.InAttribute()] short Anno);

        /// <summary>
        /// No parameters. It reads back what opProgDatePeriodicalCheck sets, in the same empty
        /// shape as GetDate.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810608)]
        short opReadDatePeriodicalCheck();

        /// <summary>
        /// Like opZDGFEDate, but a receipt-type enum sits between the operator code and the six
        /// date shorts.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810609)]
        short opZDGFEDate2([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] enumTipologiaScontrinoDGFE TipologiaScontrino, [System.Runtime.InteropServices.InAttribute()] short DD1, [System.Runtime.InteropServices.InAttribute()] short MM1, [System.Runtime.InteropServices.InAttribute()] short YYYY1, [System.Runtime.InteropServices.InAttribute()] short DD2, [System.Runtime.InteropServices.InAttribute()] short MM2, [System.Runtime.InteropServices.InAttribute()] short YYYY2);

        /// <summary>
        /// opZDGFEDate2's layout plus a trailing FirstRead bool, mirroring opReadDGFEDate.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810610)]
        short opReadDGFEDate2([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] enumTipologiaScontrinoDGFE TipologiaScontrino, [System.Runtime.InteropServices.InAttribute()] short DD1, [System.Runtime.InteropServices.InAttribute()] short MM1, [System.Runtime.InteropServices.InAttribute()] short YYYY1, [System.Runtime.InteropServices.InAttribute()] short DD2, [System.Runtime.InteropServices.InAttribute()] short MM2, [System.Runtime.InteropServices.InAttribute()] short YYYY2, [System.Runtime.InteropServices.InAttribute()] bool FirstRead);

        /// <summary>
        /// InitAddress is passed as text, not as a number. BytesToRead is a short, so a single call
        /// can ask for at most 32,767.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810744)]
        short opMemoryDump([System.Runtime.InteropServices.InAttribute()] enum_EPS_MEMORY_DUMP MemoryType, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string InitAddress, [System.Runtime.InteropServices.InAttribute()] short BytesToRead);

        /// <summary>
        /// Operator code only. CloseFiscalReceipt has the same shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810745)]
        short opChiudiScontrinoFiscale([System.Runtime.InteropServices.InAttribute()] short CodOpr);

        /// <summary>
        /// TotalAmount crosses as CURRENCY, and InvoiceType is a short between it and the Spare
        /// BSTR.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810746)]
        short opBeginFiscalDocument([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal TotalAmount, [System.Runtime.InteropServices.InAttribute()] short InvoiceType, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare);

        /// <summary>
        /// Takes only the operator code and a Spare BSTR.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810747)]
        short opPrintTotalAmountFiscalDocument([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare);

        /// <summary>
        /// Confirmed is a bool sent as VARIANT_BOOL. A managed true becomes -1 on the wire.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810748)]
        short opEndFiscalDocument([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] bool Confirmed, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare);

        /// <summary>
        /// Same types in the same order as opProgParFatt: three shorts, a bool, a BSTR.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810749)]
        short SetInvoiceParameters([System.Runtime.InteropServices.InAttribute()] short InvoiceNumber, [System.Runtime.InteropServices.InAttribute()] short TotalNumberOfLines, [System.Runtime.InteropServices.InAttribute()] short TotalNumberOfHeaderLines, [System.Runtime.InteropServices.InAttribute()] bool PrintHeader, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string TaxExemptionDescription);

        /// <summary>
        /// Like SetInvoiceParameters, but the trailing BSTR is replaced by a second bool. Two
        /// adjacent bools can be swapped without a compile error.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810750)]
        short SetFiscalDocParameters([System.Runtime.InteropServices.InAttribute()] short FiscalDocumentNumber, [System.Runtime.InteropServices.InAttribute()] short TotalNumberOfLines, [System.Runtime.InteropServices.InAttribute()] short TotalNumberOfHeaderLines, [System.Runtime.InteropServices.InAttribute()] bool PrintHeader, [System.Runtime.InteropServices.InAttribute()] bool DefaultPrintInvoiceOrFiscalDoc);

        /// <summary>
        /// Eight parameters. OperationAmount and VatAmount are both CURRENCY and are separated by
        /// VatIndex, which helps keep them from being swapped.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810751)]
        short SetInvoiceManagement([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] short InvoiceType, [System.Runtime.InteropServices.InAttribute()] short OperationType, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal OperationAmount, [System.Runtime.InteropServices.InAttribute()] short VatIndex, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal VatAmount, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare2);

        /// <summary>
        /// Seventeen parameters: operator code, invoice type, six CURRENCY amount-and-VAT pairs, an
        /// adjustment amount, its type and a Spare BSTR. The fourteen consecutive CURRENCY values
        /// are purely positional, so named arguments are the only protection against misaligning a
        /// pair.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810752)]
        short FiscalDocumentRecord([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] short InvoiceType, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Amount1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal VatAmount1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal GrosAmount2, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal VatAmount2, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal GrosAmount3, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal VatAmount3, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal GrosAmount4, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal VatAmount4, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal GrosAmount5, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal VatAmount5, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal GrosAmount6, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal VatAmount6, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal AdjustmentAmount, [System.Runtime.InteropServices.InAttribute()] short AdjustmentType, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare);

        /// <summary>
        /// TrailerLineNumber then text, the same shape as SetHeaderLine.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810753)]
        short SetInvoiceTrailerLine([System.Runtime.InteropServices.InAttribute()] short TrailerLineNumber, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string TrailerLineDescription);

        /// <summary>
        /// Reads by TrailerLineNumber, the index SetInvoiceTrailerLine writes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810754)]
        short GetInvoiceTrailerLine([System.Runtime.InteropServices.InAttribute()] short TrailerLineNumber);

        /// <summary>
        /// ResetCounter defaults to false and is compiled into callers. Passing true is the only
        /// way to send VARIANT_BOOL -1 here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810755)]
        short opReadMaintenanceCounter([System.Runtime.InteropServices.InAttribute()] enum_EPS_MAINTENANCE_COUNTER CounterType, [System.Runtime.InteropServices.InAttribute()] bool ResetCounter = false);

        /// <summary>
        /// No parameters, matching opReadParFatt.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810756)]
        short GetInvoiceParameters();

        /// <summary>
        /// No parameters. It mirrors GetInvoiceParameters for SetFiscalDocParameters.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810757)]
        short GetFiscalDocParameters();

        /// <summary>
        /// The invoice number is a 32-bit int, as in opFattura.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810758)]
        short PrintInvoice([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] int InvoiceNumber);

        /// <summary>
        /// Same short-and-int shape as PrintInvoice and opRicFiscale.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810759)]
        short PrintFiscalDocument([System.Runtime.InteropServices.InAttribute()] short CodOpr, [System.Runtime.InteropServices.InAttribute()] int FiscalDocumentNumber);

        /// <summary>
        /// Operator code only, the same shape as opApriScontrinoFiscale.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810760)]
        short BeginFiscalReceipt([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// Operator code only, the same shape as opChiudiScontrinoFiscale.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810761)]
        short CloseFiscalReceipt([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// Operator code only.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810762)]
        short PrintRecVoid([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// The float Quantity comes before Description here. PrintRecRefund and PrintRecVoidItem
        /// reverse the two, and since float and string differ, a swap between them fails to
        /// compile.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810763)]
        short PrintRecItem([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] float Quantity, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price, [System.Runtime.InteropServices.InAttribute()] short DepartmentCode, [System.Runtime.InteropServices.InAttribute()] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// Description comes before the float Quantity, which is the reverse of PrintRecItem.
        /// Otherwise the types match opRepartoResoLight apart from the final enum.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810764)]
        short PrintRecRefund([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.InAttribute()] float Quantity, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price, [System.Runtime.InteropServices.InAttribute()] short DepartmentCode, [System.Runtime.InteropServices.InAttribute()] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// Same order and types as PrintRecRefund: text, float quantity, CURRENCY price,
        /// department, alignment enum.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810765)]
        short PrintRecVoidItem([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.InAttribute()] float Quantity, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price, [System.Runtime.InteropServices.InAttribute()] short DepartmentCode, [System.Runtime.InteropServices.InAttribute()] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// Shares its parameter list with PrintRecAdjustment under a different DispId. Unlike that
        /// member, it carries a TypeLibFunc flag value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [System.Runtime.InteropServices.DispIdAttribute(1610810766)]
        short PrintRecAjustment([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Amount, [System.Runtime.InteropServices.InAttribute()] short TypeMinus, [System.Runtime.InteropServices.InAttribute()] short DepartmentCode, [System.Runtime.InteropServices.InAttribute()] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// The payment enum and Index sit between the CURRENCY amount and the alignment enum.
        /// opPaymentLight has the same layout with a short in place of the final enum.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810767)]
        short PrintRecTotal([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Amount, [System.Runtime.InteropServices.InAttribute()] enumPAYMENT_TYPE TypePayment, [System.Runtime.InteropServices.InAttribute()] short Index, [System.Runtime.InteropServices.InAttribute()] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// Same shape as opStampaVisSubtotale: operator code, subtotal enum, spare BSTR.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810768)]
        short PrintRecSubtotal([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] enumTipoStampaVisSubTotale TypePrint, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string SpareWord);

        /// <summary>
        /// Same layout as opAddRowDesc, with Extra again defaulting in callers.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810769)]
        short PrintRecText([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] short RowType, [System.Runtime.InteropServices.InAttribute()] short RowIndex, [System.Runtime.InteropServices.InAttribute()] short RowFont, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string RowText, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Extra = "");

        /// <summary>
        /// Operator code only, matching opReadNumeroScontrino.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810770)]
        short GetFiscalReceiptNumber([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// Operator code only, matching opIniSNoFisc.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810771)]
        short BeginNoFiscalReceipt([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// Font short then Text BSTR, matching opDatiSNoFisc.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810772)]
        short PrintRecNormal([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] short Font, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Text);

        /// <summary>
        /// Like opEndSNoFisc, it returns a VARIANT converted to object, so test its runtime type
        /// before casting.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810773)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object EndNoFiscalReceipt([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// Same ten-parameter layout as opPrintBarcodeExtended, with BarcodeType in the position of
        /// TypeBarcode.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810774)]
        short PrintBarcode([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] short Position, [System.Runtime.InteropServices.InAttribute()] short Width, [System.Runtime.InteropServices.InAttribute()] short Lenght, [System.Runtime.InteropServices.InAttribute()] short HRI, [System.Runtime.InteropServices.InAttribute()] short HRIF, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Extra1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Extra2, [System.Runtime.InteropServices.InAttribute()] short BarcodeType, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string BarCode);

        /// <summary>
        /// Operator code only, matching opReadStato.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810775)]
        short PrinterStatus([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// Operator code only, matching opResetPrinter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810776)]
        short PrinterReset([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// DisplayType and CursorPosition default to 0, the same as the two trailing defaults of
        /// opMsgVisoreCortesia.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810777)]
        short DisplayText([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Text, [System.Runtime.InteropServices.InAttribute()] short DisplayType = 0, [System.Runtime.InteropServices.InAttribute()] short CursorPosition = 0);

        /// <summary>
        /// Operator code only, matching opReadDGFEState.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810778)]
        short EJStatus([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// Two enums, then six date shorts, then FirstRead. The operation enum comes before the
        /// receipt-type enum, and both are sent as their numeric values.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810779)]
        short Get_PrintEJData([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] enumTipologiaRichiestaDGFE OperationType, [System.Runtime.InteropServices.InAttribute()] enumTipologiaScontrinoDGFE ReceiptType, [System.Runtime.InteropServices.InAttribute()] short DD1, [System.Runtime.InteropServices.InAttribute()] short MM1, [System.Runtime.InteropServices.InAttribute()] short YYYY1, [System.Runtime.InteropServices.InAttribute()] short DD2, [System.Runtime.InteropServices.InAttribute()] short MM2, [System.Runtime.InteropServices.InAttribute()] short YYYY2, [System.Runtime.InteropServices.InAttribute()] bool FirstRead);

        /// <summary>
        /// Operator code only, matching opDGFEFormat.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810780)]
        short EJFormat([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// Operator code only, matching opApriCassetto.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810781)]
        short OpenDrawer([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// Operator code only, matching opBloccoTastiera.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810782)]
        short DisableKeyboard([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// Operator code only, matching opSBloccoTastiera.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810783)]
        short EnableKeyboard([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// Number defaults to 0 and is compiled into callers. A call that gives only Index sends
        /// zero as the second short.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810784)]
        short GetDailyData([System.Runtime.InteropServices.InAttribute()] short Index, [System.Runtime.InteropServices.InAttribute()] short Number = 0);

        /// <summary>
        /// Same shape and default as GetDailyData.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810785)]
        short GetHistoricData([System.Runtime.InteropServices.InAttribute()] short Index, [System.Runtime.InteropServices.InAttribute()] short Number = 0);

        /// <summary>
        /// No parameters, matching opReadGranTotale.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810786)]
        short ReadGranTotal();

        /// <summary>
        /// Operator code only.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810787)]
        short PrintZReport([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// Operator code only, the same shape as PrintZReport.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810788)]
        short PrintZReport_FinancialData([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// Same three-short shape as opZFNumPro.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810789)]
        short PrintFMReportByNumber([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] short N1, [System.Runtime.InteropServices.InAttribute()] short N2);

        /// <summary>
        /// Same seven-short date layout as opZFDate.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810790)]
        short PrintFMReportByDate([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] short DD1, [System.Runtime.InteropServices.InAttribute()] short MM1, [System.Runtime.InteropServices.InAttribute()] short YYYY1, [System.Runtime.InteropServices.InAttribute()] short DD2, [System.Runtime.InteropServices.InAttribute()] short MM2, [System.Runtime.InteropServices.InAttribute()] short YYYY2);

        /// <summary>
        /// Same seven-short layout as opZSommaSFDate.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810791)]
        short PrintFMReportSummingByDate([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] short DD1, [System.Runtime.InteropServices.InAttribute()] short MM1, [System.Runtime.InteropServices.InAttribute()] short YYYY1, [System.Runtime.InteropServices.InAttribute()] short DD2, [System.Runtime.InteropServices.InAttribute()] short MM2, [System.Runtime.InteropServices.InAttribute()] short YYYY2);

        /// <summary>
        /// Operator code only, with no range, unlike the by-number and by-date reports.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810792)]
        short PrintFMReportAll([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// RowIndex then RowText, the same shape as opProgRigaInt.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810793)]
        short SetHeaderLine([System.Runtime.InteropServices.InAttribute()] short RowIndex, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string RowText);

        /// <summary>
        /// Reads by RowIndex, matching opReadRigaInt.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810794)]
        short GetHeaderLine([System.Runtime.InteropServices.InAttribute()] short RowIndex);

        /// <summary>
        /// Two BSTRs after the operator code. SerialNumber comes first, and because both are
        /// strings a swap compiles.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810795)]
        short SetFiscalManufacturingSerialNumber([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string SerialNumber, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string PrinterModel);

        /// <summary>
        /// Operator code only.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810796)]
        short GetFiscalManufacturingSerialNumber([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// Four consecutive BSTRs after the operator code. Only their position separates serial
        /// number, model, AreaID and Spare, so named arguments help.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810797)]
        short SetFiscalSerialNumber([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string FiscalSerialNumber, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string PrinterModel, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string AreaID, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare);

        /// <summary>
        /// Operator code only.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810798)]
        short GetFiscalSerialNumber([System.Runtime.InteropServices.InAttribute()] short OperatorCode);

        /// <summary>
        /// The report enum, then two shorts, a Spare BSTR and FirstRead. ReportType and DataIndex
        /// are adjacent shorts.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810799)]
        short Get_PrintReport([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] enum_EPS_REPORT OperationType, [System.Runtime.InteropServices.InAttribute()] short ReportType, [System.Runtime.InteropServices.InAttribute()] short DataIndex, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare, [System.Runtime.InteropServices.InAttribute()] bool FirstRead);

        /// <summary>
        /// Thirteen parameters. The start date, end date and Z-report range are all shorts, so
        /// eleven 16-bit values line up in a row, and only names guard their order.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810800)]
        short Get_PrintFMReport([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] enum_EPS_FM_REPORT OperationType, [System.Runtime.InteropServices.InAttribute()] short ReportAmountType, [System.Runtime.InteropServices.InAttribute()] short AccessDataMode, [System.Runtime.InteropServices.InAttribute()] short DDStart, [System.Runtime.InteropServices.InAttribute()] short MMStart, [System.Runtime.InteropServices.InAttribute()] short YYYYStart, [System.Runtime.InteropServices.InAttribute()] short DDEnd, [System.Runtime.InteropServices.InAttribute()] short MMEnd, [System.Runtime.InteropServices.InAttribute()] short YYYYEnd, [System.Runtime.InteropServices.InAttribute()] short ZRepStart, [System.Runtime.InteropServices.InAttribute()] short ZRepEnd, [System.Runtime.InteropServices.InAttribute()] bool FirstRead);

        /// <summary>
        /// Twenty-one parameters, nineteen of them shorts, covering date, Z-report, ticket and time
        /// ranges. Each time part goes as its own hour, minute and second short. A shifted argument
        /// compiles silently, so call this with named arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810801)]
        short Get_PrintEJReport([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] enum_EPS_DGFE_REPORT OperationType, [System.Runtime.InteropServices.InAttribute()] short DocumentType, [System.Runtime.InteropServices.InAttribute()] short AccessDataMode, [System.Runtime.InteropServices.InAttribute()] short DDStart, [System.Runtime.InteropServices.InAttribute()] short MMStart, [System.Runtime.InteropServices.InAttribute()] short YYYYStart, [System.Runtime.InteropServices.InAttribute()] short DDEnd, [System.Runtime.InteropServices.InAttribute()] short MMEnd, [System.Runtime.InteropServices.InAttribute()] short YYYYEnd, [System.Runtime.InteropServices.InAttribute()] short ZRepStart, [System.Runtime.InteropServices.InAttribute()] short ZRepEnd, [System.Runtime.InteropServices.InAttribute()] short TicketStart, [System.Runtime.InteropServices.InAttribute()] short TicketEnd, [System.Runtime.InteropServices.InAttribute()] short TimeHHStart, [System.Runtime.InteropServices.InAttribute()] short TimeMMStart, [System.Runtime.InteropServices.InAttribute()] short TimeSSStart, [System.Runtime.InteropServices.InAttribute()] short TimeHHEnd, [System.Runtime.InteropServices.InAttribute()] short TimeMMEnd, [System.Runtime.InteropServices.InAttribute()] short TimeSSEnd, [System.Runtime.InteropServices.InAttribute()] bool FirstRead);

        /// <summary>
        /// Same five-short layout as opProgDataOra: day, month, year, hour, minute.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810802)]
        short SetDate([System.Runtime.InteropServices.InAttribute()] short dd, [System.Runtime.InteropServices.InAttribute()] short MM, [System.Runtime.InteropServices.InAttribute()] short YYYY, [System.Runtime.InteropServices.InAttribute()] short HHour, [System.Runtime.InteropServices.InAttribute()] short MMinute);

        /// <summary>
        /// No parameters, matching opReadDataOra.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810803)]
        short GetDate();

        /// <summary>
        /// Same eleven-parameter layout as opProgReparto, with English names.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810804)]
        short SetDepartment([System.Runtime.InteropServices.InAttribute()] short DepartmentCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price2, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price3, [System.Runtime.InteropServices.InAttribute()] short SingleItem, [System.Runtime.InteropServices.InAttribute()] short VatCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal PriceLimit, [System.Runtime.InteropServices.InAttribute()] short PrintoutGroup, [System.Runtime.InteropServices.InAttribute()] short GoodsTypologyCollection, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string MeasureUnit);

        /// <summary>
        /// Reads by DepartmentCode, matching opReadReparto.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810805)]
        short GetDepartment([System.Runtime.InteropServices.InAttribute()] short DepartmentCode);

        /// <summary>
        /// Same layout as opProgPLUTable. Department sits between the prices and the barcode.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810806)]
        short SetPLU([System.Runtime.InteropServices.InAttribute()] short PLUCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price2, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Price3, [System.Runtime.InteropServices.InAttribute()] short Department, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string BarCode);

        /// <summary>
        /// Reads by PLUCode, matching opReadPLUTable.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810807)]
        short GetPLU([System.Runtime.InteropServices.InAttribute()] short PLUCode);

        /// <summary>
        /// VatValue is a float, matching opProgTassa, and carries the same single-precision limits.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810808)]
        short SetVatTable([System.Runtime.InteropServices.InAttribute()] short VatCode, [System.Runtime.InteropServices.InAttribute()] float VatValue);

        /// <summary>
        /// Reads by VatCode, matching opReadTassa.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810809)]
        short GetVatTable([System.Runtime.InteropServices.InAttribute()] short VatCode);

        /// <summary>
        /// Same two-short shape as opProgFlag.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810810)]
        short SetFlags([System.Runtime.InteropServices.InAttribute()] short FlagIdx, [System.Runtime.InteropServices.InAttribute()] short FlagValue);

        /// <summary>
        /// Reads by FlagIdx, matching opReadFlag.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810811)]
        short GetFlags([System.Runtime.InteropServices.InAttribute()] short FlagIdx);

        /// <summary>
        /// Same two-short shape as opProgConf.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810812)]
        short SetConfigurazion([System.Runtime.InteropServices.InAttribute()] short ConfIdx, [System.Runtime.InteropServices.InAttribute()] short ConfValue);

        /// <summary>
        /// Reads by ConfIdx, matching opReadConf.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810813)]
        short GetConfigurazion([System.Runtime.InteropServices.InAttribute()] short ConfIdx);

        /// <summary>
        /// Same two-short shape as opProgTipoRigaInt.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810814)]
        short SetHeaderFont([System.Runtime.InteropServices.InAttribute()] short HeaderRowIndex, [System.Runtime.InteropServices.InAttribute()] short HeaderRowFont);

        /// <summary>
        /// Reads by HeaderRowIndex, matching opReadTipoRigaInt.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810815)]
        short GetHeaderFont([System.Runtime.InteropServices.InAttribute()] short HeaderRowIndex);

        /// <summary>
        /// Alignment uses enum_EPS_DISPLAY_ALIGNMENT, not the enumEPS_ALIGNLIGHT used by
        /// PrintRecAdjustment, so values of the two enums are not interchangeable without a cast.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810816)]
        short PrintRecAdjustmentVoid([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Amount, [System.Runtime.InteropServices.InAttribute()] short AdjustmentVoidType, [System.Runtime.InteropServices.InAttribute()] short DepartmentCode, [System.Runtime.InteropServices.InAttribute()] enum_EPS_DISPLAY_ALIGNMENT Alignment);

        /// <summary>
        /// Like PrintRecTotal, but the final alignment is enum_EPS_DISPLAY_ALIGNMENT. An
        /// enumEPS_ALIGNLIGHT value will not compile here without a cast.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810817)]
        short PrintRecTotalVoid([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Amount, [System.Runtime.InteropServices.InAttribute()] enumPAYMENT_TYPE PaymentType, [System.Runtime.InteropServices.InAttribute()] short PaymentIndex, [System.Runtime.InteropServices.InAttribute()] enum_EPS_DISPLAY_ALIGNMENT Alignment);

        /// <summary>
        /// Same parameter list as PrintRecAjustment at DispId 1610810766, but this member sits at
        /// 1610810929 and has no TypeLibFunc flag.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810929)]
        short PrintRecAdjustment([System.Runtime.InteropServices.InAttribute()] short OperatorCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Description, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Currency)] decimal Amount, [System.Runtime.InteropServices.InAttribute()] short TypeMinus, [System.Runtime.InteropServices.InAttribute()] short DepartmentCode, [System.Runtime.InteropServices.InAttribute()] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// Reads by CurrencyCode, matching opReadValuta.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810930)]
        short GetForeignCurrency([System.Runtime.InteropServices.InAttribute()] short CurrencyCode);

        /// <summary>
        /// CurrencyChangeRate is a double like opProgValuta's rate, so it keeps about 15
        /// significant digits. The extra Spare BSTR comes last.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610810931)]
        short SetForeignCurrency([System.Runtime.InteropServices.InAttribute()] short CurrencyCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string CurrencyDescription, [System.Runtime.InteropServices.InAttribute()] double CurrencyChangeRate, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Spare);
    }
}
