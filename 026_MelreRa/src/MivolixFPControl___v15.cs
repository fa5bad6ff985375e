/*
 * Declares the managed view of a COM automation interface, so that .NET code can call an object
 * that exposes it without any managed implementation. Every member is a stub that the runtime
 * supplies. Methods take [In] shorts, ints, floats, doubles, BSTR strings, OLE Currency decimals
 * and enum values, and nearly all of them return a short. Around them sit read/write settings for
 * port, socket, timeout and licence values, and a long series of read-only Last* getters whose
 * types line up with the parameters of the programming methods. Connecting, issuing operations and
 * reading getters are separate members, and the declaration ties none of them together. Any order
 * of calls the component requires is not checked on the managed side.
 */
namespace MelreRa {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComImport tells the runtime that the type is defined in COM, and GuidAttribute supplies the
    /// interface ID used in QueryInterface when a COM object is cast to this interface. That cast
    /// throws InvalidCastException if the object does not answer the ID. With no
    /// InterfaceTypeAttribute the interface is treated as dual, so early-bound calls go through
    /// vtable slots laid out in declaration order after the seven IUnknown and IDispatch slots.
    /// Inserting, removing or reordering any member shifts every later slot and sends calls to the
    /// wrong native function. FHidden only hides the type from type-library browsers.
    /// </summary>
    [ComImportAttribute()]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
    [GuidAttribute("DBFCFD86-3575-4AC0-BA1B-65E3BB176E73")]
    public interface MivolixFPControl___v15 {
        
        /// <summary>
        /// Almost every other method here returns a short, but this one returns a BSTR, which the
        /// marshaler turns into a managed string and then frees. ErrorLevel crosses as a 16-bit
        /// short and ErrorCode as a 32-bit int. Any short status or LastEERR value passed as
        /// ErrorCode therefore widens implicitly in C#, and the sign is preserved.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809462)]
        string GetLastErrorDescription([In()] short ErrorLevel, [In()] int ErrorCode);
        
        /// <summary>
        /// The short is the method's retval, not its HRESULT. Because the declaration lacks
        /// PreserveSig, the runtime turns a failing HRESULT from the component into an exception
        /// before any short reaches the caller. Codes without a more specific mapping become
        /// COMException. Callers therefore need a catch for transport or component failure and also
        /// a check of the returned short for whatever status the component puts in it. The same
        /// split applies to every short-returning method that follows.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809463)]
        short opApriCassetto([In()] short CodOpr);
        
        /// <summary>
        /// TipoCarta is an enumEPS_PAPER, which has no MarshalAs and so crosses as its underlying
        /// 32-bit integer. A value cast from an int that matches no declared member is passed
        /// through unchanged, because neither C# nor the marshaler checks enum membership.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809464)]
        short opAlzoCarta([In()] short CodOpr, [In()] enumEPS_PAPER TipoCarta);
        
        /// <summary>
        /// UnmanagedType.Currency converts the decimal to an OLE CY, a signed 64-bit integer
        /// holding the value times 10,000, so only four decimal places can be carried. For example,
        /// 12.50m travels as 125000. A decimal outside about ±922,337,203,685,477 cannot fit, and
        /// the conversion throws on the managed side before the component is reached. Every
        /// Currency-marked parameter and getter in this interface follows this rule.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809465)]
        short opAssegno([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal ImportoAssegno);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809466)]
        short opAttivazioneEuro([In()] short CodOpr);
        
        /// <summary>
        /// opBloccoTastiera and opSBloccoTastiera further down have exactly the same signature, one
        /// [In] short. Calling one where the other was meant therefore compiles cleanly, and only
        /// the name selects the vtable slot and DispId. DisableKeyboard and EnableKeyboard near the
        /// end share that same shape.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809467)]
        short opBloccoTastiera([In()] short CodOpr);
        
        /// <summary>
        /// The C# default of 0.0000m makes Importo optional, but only for C# callers. The compiler
        /// copies the zero into each call site, so changing the default here leaves
        /// already-compiled callers sending the old value until they are rebuilt. Zero converts to
        /// a CY of 0.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809468)]
        short opContante([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Importo = 0.0000m);
        
        /// <summary>
        /// NValuta and CodOpr are both shorts, so swapping them positionally compiles without
        /// warning. ImportoValuta defaults to 0.0000m at the call site, the same way as in
        /// opContante.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809469)]
        short opContanteVal([In()] short CodOpr, [In()] short NValuta, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal ImportoValuta = 0.0000m);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809470)]
        short opCorr([In()] short CodOpr);
        
        /// <summary>
        /// NCartaCC has the same short type as the first argument of opProgCredCC and opReadCredCC
        /// and as the LastNCartaCC getter. The interface gives these members one shared numeric
        /// type and does nothing more to link them.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809471)]
        short opCredCC([In()] short CodOpr, [In()] short NCartaCC);
        
        /// <summary>
        /// Font is a plain short with no enum, so the interface does not restrict it to any set of
        /// values. DescRiga crosses as a BSTR. A null managed string arrives at the component as a
        /// null BSTR, not as a zero-length one, so callers that may hold null should decide which
        /// of the two they mean to send.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809472)]
        short opDatiSNoFisc([In()] short CodOpr, [In()] short Font, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescRiga);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809473)]
        short opDescAgg([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Descr);
        
        /// <summary>
        /// The return is marked UnmanagedType.Struct, which means a VARIANT, so the caller receives
        /// an object. It is a boxed short, int, string or other value chosen by the VARIANT's type
        /// tag, or null when the VARIANT is empty. A direct cast of the result to short throws
        /// InvalidCastException when the tag holds another type. EndNoFiscalReceipt near the end
        /// returns an object in the same way.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.Struct)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809474)]
        object opEndSNoFisc([In()] short CodOpr);
        
        /// <summary>
        /// opIniSNoFisc, opDatiSNoFisc and opEndSNoFisc share the SNoFisc suffix and an
        /// operator-code first argument, and each is declared independently. An interface holds no
        /// state, so any sequence these three must follow has to be kept by the calling code.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809475)]
        short opIniSNoFisc([In()] short CodOpr);
        
        /// <summary>
        /// NumVisore and Cursore carry OptionalAttribute with DefaultParameterValue 0, which C#
        /// treats as ordinary optional parameters. A caller that omits them has zeros compiled in.
        /// Both are shorts, so supplying them positionally in the wrong order is not caught.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809476)]
        short opMsgVisoreCortesia([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Descr, [In(), Optional()] [DefaultParameterValue(((short)(0)))] short NumVisore, [In(), Optional()] [DefaultParameterValue(((short)(0)))] short Cursore);
        
        /// <summary>
        /// Takes NumConf then Conf, both shorts. opReadConf takes only the first of them, and the
        /// LastNumConf and LastConf getters return two shorts of the same types. SetConfigurazion
        /// and GetConfigurazion near the end repeat both signatures.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809477)]
        short opProgConf([In()] short NumConf, [In()] short Conf);
        
        /// <summary>
        /// NCartaCC then a BSTR description. The matching getters are LastNCartaCC and
        /// LastDescCartaCC, with the same two types in the same order.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809478)]
        short opProgCredCC([In()] short NCartaCC, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescCartaCC);
        
        /// <summary>
        /// Giorno, Mese, Anno, Ore and Minuti are five separate shorts in the same positions as
        /// SetDate's dd, MM, YYYY, HHour and MMinute. A four-digit value fits, since short reaches
        /// 32767. No range check happens on the managed side, so any combination of shorts is
        /// passed to the component as given.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809479)]
        short opProgDataOra([In()] short Giorno, [In()] short Mese, [In()] short Anno, [In()] short Ore, [In()] short Minuti);
        
        /// <summary>
        /// NumFlag then Flag, two shorts. This is the same shape as SetFlags(FlagIdx, FlagValue)
        /// near the end, and the getters LastNumFlag and LastFlag return two shorts.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809480)]
        short opProgFlag([In()] short NumFlag, [In()] short Flag);
        
        /// <summary>
        /// PerOpr is a 32-bit float, so a decimal fraction such as 0.1 is stored only
        /// approximately, as 0.100000001490116. Comparing it with the float LastPerOpr getter is
        /// exact only when both hold the same bit pattern. CodOprSegr is a separate short next to
        /// NumeroOperatore, and the two are easily swapped.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809481)]
        short opProgOpr([In()] short NumeroOperatore, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescOpr, [In()] short CodOprSegr, [In()] float PerOpr);
        
        /// <summary>
        /// Eleven parameters: four are Currency (Prezzo1, Prezzo2, Prezzo3 and Limite), two are
        /// BSTR strings and five are shorts. SetDepartment near the end has the same types in the
        /// same order. The Last* getters from LastNReparto through LastUMFattura repeat the same
        /// names with a Last prefix. Six shorts and decimals interleave, so named arguments are the
        /// easiest way to keep each value in its slot.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809482)]
        short opProgReparto([In()] short NReparto, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescReparto, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Prezzo1, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Prezzo2, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Prezzo3, [In()] short Item, [In()] short NTassaRep, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Limite, [In()] short GruppoStampa, [In()] short SuperGruppoMerceologico, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string UMFattura);
        
        /// <summary>
        /// NRigaInt then a BSTR text. opReadRigaInt takes only NRigaInt, and the
        /// LastDescrRigaIntestazione getter returns a string.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809483)]
        short opProgRigaInt([In()] short NRigaInt, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescInt);
        
        /// <summary>
        /// Aliquota is a float, so a value such as 22.1 is held only approximately, as
        /// 22.1000003814697. SetVatTable(VatCode, VatValue) has the same short and float shape, and
        /// the LastNTassa and LastAliquota getters return the same two types.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809484)]
        short opProgTassa([In()] short NTassa, [In()] float Aliquota);
        
        /// <summary>
        /// NTipoTicket, a BSTR description and a Currency value. The getters LastNTipoTicket,
        /// LastDescTicket and LastValoreTicket mirror these three types, and opTicket takes the
        /// same short and Currency pair after an operator code.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809485)]
        short opProgTicket([In()] short NTipoTicket, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescTicket, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal ValoreTicket);
        
        /// <summary>
        /// ValoreValuta is a double, not Currency, so it keeps about fifteen significant digits
        /// instead of a fixed four decimals. A rate of 1.23456789 survives as a double but would be
        /// cut to 1.2345 if it passed through CY. SetForeignCurrency has the same leading three
        /// types plus a Spare string.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809486)]
        short opProgValuta([In()] short NValuta, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescValuta, [In()] double ValoreValuta);
        
        /// <summary>
        /// NumRiga then TipoStampa, two shorts. opReadTipoRigaInt takes NumRiga alone, and the
        /// LastNumRiga and LastTipoStampa getters return two shorts.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809487)]
        short opProgTipoRigaInt([In()] short NumRiga, [In()] short TipoStampa);
        
        /// <summary>
        /// Like the other opRead* calls, the signature carries only a key in and a short out, with
        /// no out or ref parameter. Any value beyond that short cannot come back through this call.
        /// The members that return other values without arguments are the read-only getters.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809488)]
        short opReadConf([In()] short NumConf);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809489)]
        short opReadCredCC([In()] short NCartaCC);
        
        /// <summary>
        /// One of the few methods here that take no arguments at all. Its only result through this
        /// signature is the short. The LastGG, LastMM, LastAA, LastHH and LastMin getters are
        /// shorts, and LastDate is a DateTime.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809490)]
        short opReadDataOra();
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809491)]
        short opReadFlag([In()] short NumFlag);
        
        /// <summary>
        /// Takes the operator code rather than a table key. Two getters have related names but
        /// different types: LastMatrFisc is a 32-bit int and LastMatrFiscExtended is a string.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809492)]
        short opReadMatrFisc([In()] short CodOpr);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809493)]
        short opReadOpr([In()] short NumeroOperatore);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809494)]
        short opReadReparto([In()] short NReparto);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809495)]
        short opReadTassa([In()] short NTassa);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809496)]
        short opReadTicket([In()] short NTipoTicket);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809497)]
        short opReadValuta([In()] short NValuta);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809498)]
        short opReadTipoRigaInt([In()] short NumRiga);
        
        /// <summary>
        /// TipoPrezzo defaults to 1, unlike the zero defaults on the display parameters. CodProd
        /// defaults to a fixed string made only of '0' characters, sent as a BSTR. Both defaults
        /// come from DefaultParameterValue and are compiled into each call site, so callers keep
        /// sending them even if these attributes change later.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809499)]
        short opReparto([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescProd, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In(), Optional()] [DefaultParameterValue(((short)(1)))] short TipoPrezzo, [In(), Optional(), MarshalAs(UnmanagedType.BStr), DefaultParameterValue("0000000000000000000000000000000000000000")] string CodProd);
        
        /// <summary>
        /// opRepartoPercPlus and opRepartoPercMinus differ only in name, slot and DispId; both take
        /// one float PercReparto. The type cannot express direction, and a negative float is passed
        /// to either method as given.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809500)]
        short opRepartoPercPlus([In()] short CodOpr, [In()] float PercReparto);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809501)]
        short opRepartoPercMinus([In()] short CodOpr, [In()] float PercReparto);
        
        /// <summary>
        /// Qta is a short, so an integer quantity above 32767 cannot be represented. An unchecked
        /// cast of 40000 becomes -25536. The QDec variants below take a float instead, and the
        /// LastQta getter is a float.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809502)]
        short opRepartoQInt([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescProd, [In()] short Qta, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In(), Optional()] [DefaultParameterValue(((short)(1)))] short TipoPrezzo, [In(), Optional(), MarshalAs(UnmanagedType.BStr), DefaultParameterValue("0000000000000000000000000000000000000000")] string CodProd);
        
        /// <summary>
        /// QtaDec is a float with about seven significant digits, so 1.005f is stored as
        /// 1.00499999523. How many decimals the component uses is not fixed by this declaration.
        /// The remaining parameters and defaults match opReparto.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809503)]
        short opRepartoQDec([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescProd, [In()] float QtaDec, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In(), Optional()] [DefaultParameterValue(((short)(1)))] short TipoPrezzo, [In(), Optional(), MarshalAs(UnmanagedType.BStr), DefaultParameterValue("0000000000000000000000000000000000000000")] string CodProd);
        
        /// <summary>
        /// Same parameter list and defaults as opReparto, so a call meant for one compiles just as
        /// well under the other name. The name alone picks the slot.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809504)]
        short opRepartoStorno([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescProd, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In(), Optional()] [DefaultParameterValue(((short)(1)))] short TipoPrezzo, [In(), Optional(), MarshalAs(UnmanagedType.BStr), DefaultParameterValue("0000000000000000000000000000000000000000")] string CodProd);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809505)]
        short opRepartoStornoQDec([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescProd, [In()] float QtaDec, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In(), Optional()] [DefaultParameterValue(((short)(1)))] short TipoPrezzo, [In(), Optional(), MarshalAs(UnmanagedType.BStr), DefaultParameterValue("0000000000000000000000000000000000000000")] string CodProd);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809506)]
        short opRepartoStornoQInt([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescProd, [In()] short Qta, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In(), Optional()] [DefaultParameterValue(((short)(1)))] short TipoPrezzo, [In(), Optional(), MarshalAs(UnmanagedType.BStr), DefaultParameterValue("0000000000000000000000000000000000000000")] string CodProd);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809507)]
        short opRepartoReso([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescProd, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In(), Optional()] [DefaultParameterValue(((short)(1)))] short TipoPrezzo, [In(), Optional(), MarshalAs(UnmanagedType.BStr), DefaultParameterValue("0000000000000000000000000000000000000000")] string CodProd);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809508)]
        short opRepartoResoQInt([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescProd, [In()] short Qta, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In(), Optional()] [DefaultParameterValue(((short)(1)))] short TipoPrezzo, [In(), Optional(), MarshalAs(UnmanagedType.BStr), DefaultParameterValue("0000000000000000000000000000000000000000")] string CodProd);
        
        /// <summary>
        /// Unlike the other opReparto* methods, Rep here is an [In, Out] ref short. The caller must
        /// pass an assignable variable, not a literal. After the call the marshaler copies whatever
        /// the component left in that short back into the variable, so code that reuses the
        /// variable afterwards may see a changed value.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809509)]
        short opRepartoResoQDec([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescProd, [In()] float QtaDec, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Prezzo, [In(), Out()] ref short Rep, [In(), Optional()] [DefaultParameterValue(((short)(1)))] short TipoPrezzo, [In(), Optional(), MarshalAs(UnmanagedType.BStr), DefaultParameterValue("0000000000000000000000000000000000000000")] string CodProd);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809510)]
        short opRiavvioStampaDaFineCarta([In()] short CodOpr);
        
        /// <summary>
        /// NRiga then a BSTR line. opPromoAgg further down has the same shape: operator code, a
        /// short index and a string.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809511)]
        short opRigheAgg([In()] short CodOpr, [In()] short NRiga, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescRiga);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809512)]
        short opRistampaScontr([In()] short CodOpr);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809513)]
        short opSBloccoTastiera([In()] short CodOpr);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809514)]
        short opSubTot([In()] short CodOpr);
        
        /// <summary>
        /// Importo is Currency and follows the four-decimal CY rule. opSubTotValPlus near the end
        /// takes the same operator code and Currency pair.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809515)]
        short opSubTotAbbuono([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Importo);
        
        /// <summary>
        /// Perc is a float, as in opSubTotPercMinus, which has the identical signature.
        /// opRepartoPercPlus and opRepartoPercMinus form a parallel pair, and the LastPerc getter
        /// is a float.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809516)]
        short opSubTotPercPlus([In()] short CodOpr, [In()] float Perc);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809517)]
        short opSubTotPercMinus([In()] short CodOpr, [In()] float Perc);
        
        /// <summary>
        /// NTipoTicket and ValoreTicket have the same types as the first and last parameters of
        /// opProgTicket. The value is Currency, so ticket amounts are limited to four decimals.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809518)]
        short opTicket([In()] short CodOpr, [In()] short NTipoTicket, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal ValoreTicket);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809519)]
        short opVoidTot([In()] short CodOpr);
        
        /// <summary>
        /// The opXTot* and opZTot* calls pair up by suffix with identical signatures; for example,
        /// opXTotFinGior and opZTotFinGior each take one short. The types cannot tell the X and Z
        /// variants apart, so a mistyped name compiles and is dispatched to a different native
        /// slot.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809520)]
        short opXTotFinGior([In()] short CodOpr);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809521)]
        short opXTotFinPer([In()] short CodOpr);
        
        /// <summary>
        /// Two shorts, CodOpr then NumeroOperatore, so the order matters and is not checked.
        /// opXTotOprPer, opZTotOprGior and opZTotOprPer share this shape.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809522)]
        short opXTotOprGior([In()] short CodOpr, [In()] short NumeroOperatore);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809523)]
        short opXTotOprPer([In()] short CodOpr, [In()] short NumeroOperatore);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809524)]
        short opXTotOreGior([In()] short CodOpr);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809525)]
        short opXTotOrePer([In()] short CodOpr);
        
        /// <summary>
        /// CodOpr then NumeroReparto, both shorts. opXTotRepPer has the same shape. The PLU totals
        /// added later, such as opXTotPLUGior, follow the same two-short pattern.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809526)]
        short opXTotRepGior([In()] short CodOpr, [In()] short NumeroReparto);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809527)]
        short opXTotRepPer([In()] short CodOpr, [In()] short NumeroReparto);
        
        /// <summary>
        /// One more single-short method. opZChiusuraFisc, opZFiscMem and the opZTot* calls differ
        /// only by name, so a wrong choice among them is not caught at compile time.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809528)]
        short opZChiusuraFisc([In()] short CodOpr);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809529)]
        short opZTotFinGior([In()] short CodOpr);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809530)]
        short opZTotOreGior([In()] short CodOpr);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809531)]
        short opZTotOprGior([In()] short CodOpr, [In()] short NumeroOperatore);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809532)]
        short opZTotFinPer([In()] short CodOpr);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809533)]
        short opZTotOrePer([In()] short CodOpr);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809534)]
        short opZTotOprPer([In()] short CodOpr, [In()] short NumeroOperatore);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809535)]
        short opZFiscMem([In()] short CodOpr);
        
        /// <summary>
        /// PortOpen and PortClose return void, and PortIsOpen returns bool; no short status comes
        /// back from any of them. A failure in PortOpen therefore reaches the caller only as an
        /// exception from a failing HRESULT. The only other way to learn the port state is a later
        /// query such as PortIsOpen.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809536)]
        void PortOpen();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809537)]
        void PortClose();
        
        /// <summary>
        /// The bool crosses as a VARIANT_BOOL, the COM default for bool in an interface method.
        /// That is a 16-bit value where true is -1 and false is 0, and the marshaler maps any
        /// nonzero value to true.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809538)]
        bool PortIsOpen();
        
        /// <summary>
        /// A property whose get and set share one DispId for late binding. For early binding the
        /// getter's slot comes before the setter's, because that is their declared order. The value
        /// is a BSTR in both directions, and nothing on this side checks its format.
        /// </summary>
        [DispIdAttribute(1745027139)]
        string Settings {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027139)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027139)]
            [param: In()]
            [param: MarshalAsAttribute(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// COMPort is a short, read and written through two consecutive slots. Nothing on this side
        /// limits it to a set of port numbers.
        /// </summary>
        [DispIdAttribute(1745027138)]
        short COMPort {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027138)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027138)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// The enum returns through UnmanagedType.I4 and is set as its underlying 32-bit integer.
        /// An out-of-range enum value written here is not rejected by the marshaler.
        /// </summary>
        [DispIdAttribute(1745027137)]
        enumEPS_EUROSETTINGS EuroSettings {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027137)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027137)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// This is the first of many parameterless read-only getters. Each read is a separate call
        /// into the component, so two getters read one after another are not tied to the same
        /// moment by this declaration. No member returns several of these values together.
        /// </summary>
        [DispIdAttribute(1745027136)]
        short LastEERR {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027136)]
            get;
        }
        
        [DispIdAttribute(1745027135)]
        short LastOP {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027135)]
            get;
        }
        
        /// <summary>
        /// LastOP and LastOPCode are two distinct shorts with separate DispIds. Reading one does
        /// not read the other.
        /// </summary>
        [DispIdAttribute(1745027134)]
        short LastOPCode {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027134)]
            get;
        }
        
        /// <summary>
        /// A BSTR getter. The managed string returned is a new string made from the BSTR, and the
        /// runtime frees the BSTR afterwards. Like every string getter here, it may come back null
        /// if the component returns a null BSTR.
        /// </summary>
        [DispIdAttribute(1745027133)]
        string LastCodProd {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027133)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// LastQta is a float, wide enough to hold both the short quantities of the QInt calls and
        /// the float quantities of the QDec calls. A short such as 32767 converts exactly to float.
        /// </summary>
        [DispIdAttribute(1745027132)]
        float LastQta {
            [return: MarshalAsAttribute(UnmanagedType.R4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027132)]
            get;
        }
        
        [DispIdAttribute(1745027131)]
        short LastTipoPre {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027131)]
            get;
        }
        
        /// <summary>
        /// Currency getters convert the returned CY into a decimal exactly. Every CY value fits
        /// inside decimal's range, so reading these cannot overflow. For example, a CY of 125000
        /// becomes 12.5000m.
        /// </summary>
        [DispIdAttribute(1745027130)]
        decimal LastPre {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027130)]
            get;
        }
        
        [DispIdAttribute(1745027129)]
        decimal LastImp {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027129)]
            get;
        }
        
        [DispIdAttribute(1745027128)]
        decimal LastImportoValuta {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027128)]
            get;
        }
        
        [DispIdAttribute(1745027127)]
        short LastRep {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027127)]
            get;
        }
        
        [DispIdAttribute(1745027126)]
        decimal LastSubT {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027126)]
            get;
        }
        
        [DispIdAttribute(1745027125)]
        float LastPerc {
            [return: MarshalAsAttribute(UnmanagedType.R4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027125)]
            get;
        }
        
        [DispIdAttribute(1745027124)]
        decimal LastTotFisc {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027124)]
            get;
        }
        
        [DispIdAttribute(1745027123)]
        decimal LastTotNFisc {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027123)]
            get;
        }
        
        /// <summary>
        /// LastGG, LastMM, LastAA, LastHH, LastMin and, further down, LastSec are separate short
        /// getters. Assembling them into one value takes several calls, with nothing here making
        /// the set atomic.
        /// </summary>
        [DispIdAttribute(1745027122)]
        short LastGG {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027122)]
            get;
        }
        
        [DispIdAttribute(1745027121)]
        short LastMM {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027121)]
            get;
        }
        
        /// <summary>
        /// Another Currency getter, read through its own DispId. It follows the same exact
        /// CY-to-decimal conversion as LastPre.
        /// </summary>
        [DispIdAttribute(1745027120)]
        decimal LastNettoPrecedente {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027120)]
            get;
        }
        
        [DispIdAttribute(1745027119)]
        short LastAA {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027119)]
            get;
        }
        
        [DispIdAttribute(1745027118)]
        short LastHH {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027118)]
            get;
        }
        
        [DispIdAttribute(1745027117)]
        short LastMin {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027117)]
            get;
        }
        
        /// <summary>
        /// DateTime crosses as an OLE Automation DATE, a double counting days with the time of day
        /// in the fraction. For example, 0.5 past a whole day is noon, and the conversion from
        /// double to DateTime can shift the time by a fraction of a millisecond.
        /// </summary>
        [DispIdAttribute(1745027116)]
        System.DateTime LastDate {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027116)]
            get;
        }
        
        /// <summary>
        /// LastNumSF and LastNumSNF are 32-bit ints, marked I4, unlike most counters here, which
        /// are shorts. Storing them in a short would truncate values above 32767.
        /// </summary>
        [DispIdAttribute(1745027115)]
        int LastNumSF {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027115)]
            get;
        }
        
        [DispIdAttribute(1745027114)]
        int LastNumSNF {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027114)]
            get;
        }
        
        /// <summary>
        /// LastRim and LastRest are two separate Currency getters read in two calls. Any arithmetic
        /// on them in managed code happens in decimal with the four decimals they carry.
        /// </summary>
        [DispIdAttribute(1745027113)]
        decimal LastRim {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027113)]
            get;
        }
        
        [DispIdAttribute(1745027112)]
        decimal LastRest {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027112)]
            get;
        }
        
        [DispIdAttribute(1745027111)]
        short LastCC {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027111)]
            get;
        }
        
        [DispIdAttribute(1745027110)]
        short LastNumTick {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027110)]
            get;
        }
        
        /// <summary>
        /// LastNValuta is a short with the same type as the NValuta parameters of opContanteVal and
        /// opProgValuta. LastDescValuta and LastValoreValuta below complete the string and double
        /// of opProgValuta.
        /// </summary>
        [DispIdAttribute(1745027109)]
        short LastNValuta {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027109)]
            get;
        }
        
        /// <summary>
        /// LastSubTotFisc and LastSubTotNFisc are Currency getters separate from LastSubT,
        /// LastTotFisc and LastTotNFisc. All five read independently.
        /// </summary>
        [DispIdAttribute(1745027108)]
        decimal LastSubTotFisc {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027108)]
            get;
        }
        
        [DispIdAttribute(1745027107)]
        decimal LastSubTotNFisc {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027107)]
            get;
        }
        
        /// <summary>
        /// From LastNReparto through LastUMFattura, the eleven getters repeat opProgReparto's
        /// eleven parameter types in the same order: short, string, three Currency, two shorts,
        /// Currency, two shorts and a string. A caller copying one into the other can match them
        /// field by field.
        /// </summary>
        [DispIdAttribute(1745027106)]
        short LastNReparto {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027106)]
            get;
        }
        
        [DispIdAttribute(1745027105)]
        string LastDescReparto {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027105)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745027104)]
        decimal LastPrezzo1 {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027104)]
            get;
        }
        
        [DispIdAttribute(1745027103)]
        decimal LastPrezzo2 {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027103)]
            get;
        }
        
        [DispIdAttribute(1745027102)]
        decimal LastPrezzo3 {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027102)]
            get;
        }
        
        [DispIdAttribute(1745027101)]
        short LastItem {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027101)]
            get;
        }
        
        [DispIdAttribute(1745027100)]
        short LastNTassaRep {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027100)]
            get;
        }
        
        [DispIdAttribute(1745027099)]
        decimal LastLimite {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027099)]
            get;
        }
        
        [DispIdAttribute(1745027098)]
        short LastGruppoStampa {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027098)]
            get;
        }
        
        [DispIdAttribute(1745027097)]
        short LastSuperGruppoMerceologico {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027097)]
            get;
        }
        
        [DispIdAttribute(1745027096)]
        string LastUMFattura {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027096)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// LastNTassa and LastAliquota mirror opProgTassa's short and float. LastPercReparto, also
        /// a float, is a separate getter and does not share their DispIds.
        /// </summary>
        [DispIdAttribute(1745027095)]
        short LastNTassa {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027095)]
            get;
        }
        
        [DispIdAttribute(1745027094)]
        float LastAliquota {
            [return: MarshalAsAttribute(UnmanagedType.R4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027094)]
            get;
        }
        
        [DispIdAttribute(1745027093)]
        float LastPercReparto {
            [return: MarshalAsAttribute(UnmanagedType.R4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027093)]
            get;
        }
        
        /// <summary>
        /// LastNCartaCC and LastDescCartaCC mirror opProgCredCC's short and string parameters in
        /// the same order.
        /// </summary>
        [DispIdAttribute(1745027092)]
        short LastNCartaCC {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027092)]
            get;
        }
        
        [DispIdAttribute(1745027091)]
        string LastDescCartaCC {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027091)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// LastNTipoTicket, LastDescTicket and LastValoreTicket repeat the short, string and
        /// Currency of opProgTicket.
        /// </summary>
        [DispIdAttribute(1745027090)]
        short LastNTipoTicket {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027090)]
            get;
        }
        
        [DispIdAttribute(1745027089)]
        string LastDescTicket {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027089)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745027088)]
        decimal LastValoreTicket {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027088)]
            get;
        }
        
        [DispIdAttribute(1745027087)]
        string LastDescValuta {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027087)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// The double is marked R8, the same width as opProgValuta's ValoreValuta, so a double
        /// value travels without precision change in either direction.
        /// </summary>
        [DispIdAttribute(1745027086)]
        double LastValoreValuta {
            [return: MarshalAsAttribute(UnmanagedType.R8)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027086)]
            get;
        }
        
        /// <summary>
        /// LastNumeroOperatore, LastDescOpr, LastCodOprSegr and LastPerOpr follow opProgOpr's
        /// short, string, short and float order.
        /// </summary>
        [DispIdAttribute(1745027085)]
        short LastNumeroOperatore {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027085)]
            get;
        }
        
        [DispIdAttribute(1745027084)]
        string LastDescOpr {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027084)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745027083)]
        short LastCodOprSegr {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027083)]
            get;
        }
        
        [DispIdAttribute(1745027082)]
        float LastPerOpr {
            [return: MarshalAsAttribute(UnmanagedType.R4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027082)]
            get;
        }
        
        /// <summary>
        /// LastNumFlag and LastFlag are two shorts, the same shape as opProgFlag and SetFlags.
        /// </summary>
        [DispIdAttribute(1745027081)]
        short LastNumFlag {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027081)]
            get;
        }
        
        [DispIdAttribute(1745027080)]
        short LastFlag {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027080)]
            get;
        }
        
        /// <summary>
        /// LastNumConf and LastConf are two shorts, matching opProgConf and SetConfigurazion.
        /// </summary>
        [DispIdAttribute(1745027079)]
        short LastNumConf {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027079)]
            get;
        }
        
        [DispIdAttribute(1745027078)]
        short LastConf {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027078)]
            get;
        }
        
        /// <summary>
        /// LastNumRiga and LastTipoStampa match the two shorts of opProgTipoRigaInt.
        /// </summary>
        [DispIdAttribute(1745027077)]
        short LastNumRiga {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027077)]
            get;
        }
        
        [DispIdAttribute(1745027076)]
        short LastTipoStampa {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027076)]
            get;
        }
        
        /// <summary>
        /// A 32-bit int marked I4. LastMatrFiscExtended near the end is a string. The two getters
        /// have different types and separate DispIds.
        /// </summary>
        [DispIdAttribute(1745027075)]
        int LastMatrFisc {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027075)]
            get;
        }
        
        /// <summary>
        /// Major, Minor and Revision are three separate shorts. Version comparisons should compare
        /// them as numbers, field by field: 1.10.0 is greater than 1.9.0, although the strings
        /// "1.10" and "1.9" sort the other way.
        /// </summary>
        [DispIdAttribute(1745027074)]
        short Major {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027074)]
            get;
        }
        
        [DispIdAttribute(1745027073)]
        short Minor {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027073)]
            get;
        }
        
        [DispIdAttribute(1745027072)]
        short Revision {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027072)]
            get;
        }
        
        /// <summary>
        /// opContanteEntrate and opContanteUscite share this signature, an operator code and a
        /// Currency amount. The Val variants add an NValuta short between them.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809595)]
        short opContanteEntrate([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Importo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809596)]
        short opContanteUscite([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Importo);
        
        /// <summary>
        /// NContante is a short index placed before the Currency amount. opProgContanteConDesc and
        /// opReadContDesc take the same short key, and the LastNContanteDesc getter returns one.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809597)]
        short opContanteConDesc([In()] short CodOpr, [In()] short NContante, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal ImportoContante);
        
        /// <summary>
        /// DescrMsg crosses as a BSTR. Nothing on this side limits its length or character set; the
        /// OEMStringConversion property near the end is a separate setting of the component.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809598)]
        short opMsgPromo([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescrMsg);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809599)]
        short opProgContanteConDesc([In()] short NContante, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescContante);
        
        /// <summary>
        /// Another operator code and Currency pair, with the same four-decimal limit as the other
        /// amount parameters.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809600)]
        short opRepartoAbbuono([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal ImportoAbbuono);
        
        /// <summary>
        /// A getter declared in the middle of the methods. For early binding its slot sits between
        /// opRepartoAbbuono and opScontrino, so its position in this file is part of the binary
        /// contract.
        /// </summary>
        [DispIdAttribute(1745027267)]
        short LastNContanteDesc {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027267)]
            get;
        }
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809681)]
        short opScontrino([In()] short CodOpr);
        
        /// <summary>
        /// opContanteRecCredito and opAssegnoRecCredito take the same operator code and Currency
        /// pair. Only the name separates them.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809682)]
        short opContanteRecCredito([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Importo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809683)]
        short opAssegnoRecCredito([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal ImportoAssegno);
        
        /// <summary>
        /// opAssegnoEntrate and opAssegnoUscite share one signature. The Val variants below insert
        /// an NValuta short before the amount.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809684)]
        short opAssegnoEntrate([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal ImportoAssegno);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809685)]
        short opAssegnoUscite([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal ImportoAssegno);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809686)]
        short opAssegnoEntrateVal([In()] short CodOpr, [In()] short NValuta, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal ImportoValuta);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809687)]
        short opAssegnoUsciteVal([In()] short CodOpr, [In()] short NValuta, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal ImportoValuta);
        
        /// <summary>
        /// Like opContanteVal, ImportoValuta has a C# default of 0.0000m, compiled into each call
        /// that omits it. opAssegnoEntrateVal and opAssegnoUsciteVal above have no such default.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809688)]
        short opAssegnoVal([In()] short CodOpr, [In()] short NValuta, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal ImportoValuta = 0.0000m);
        
        /// <summary>
        /// Numero is a 32-bit int, wider than the short parameters around it, so values above 32767
        /// pass without truncation.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809689)]
        short opNonCalcola([In()] short CodOpr, [In()] int Numero);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809690)]
        short opContanteEntrateVal([In()] short CodOpr, [In()] short NValuta, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal ImportoValuta);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809691)]
        short opContanteUsciteVal([In()] short CodOpr, [In()] short NValuta, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal ImportoValuta);
        
        /// <summary>
        /// The BSTR string is passed exactly as given, with no format or length check on the
        /// managed side. opCodFiscale below has the same shape.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809692)]
        short opPartitaIVA([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string PartitaIVA);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809693)]
        short opCodFiscale([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string CodiceFiscale);
        
        /// <summary>
        /// NumFatt, NumRigheTot and NumRigheInTesta are three shorts, then a bool and a string.
        /// StampaIntestazione crosses as a VARIANT_BOOL. SetInvoiceParameters near the end has the
        /// same five types in the same order.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809694)]
        short opProgParFatt([In()] short NumFatt, [In()] short NumRigheTot, [In()] short NumRigheInTesta, [In()] bool StampaIntestazione, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescEsenzione);
        
        /// <summary>
        /// Takes no arguments and returns only a short. The getters from LastNumFatt through
        /// LastDescEsenzione have the same five types as opProgParFatt's parameters, in a matching
        /// order.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809695)]
        short opReadParFatt();
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809696)]
        short opReadContDesc([In()] short NContante);
        
        /// <summary>
        /// CodOpr then CodPLU, both shorts. opXTotPLUPer, opZTotPLUGior and opZTotPLUPer repeat the
        /// shape and differ only by name.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809697)]
        short opXTotPLUGior([In()] short CodOpr, [In()] short CodPLU);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809698)]
        short opXTotPLUPer([In()] short CodOpr, [In()] short CodPLU);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809699)]
        short opZTotPLUGior([In()] short CodOpr, [In()] short CodicePLU);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809700)]
        short opZTotPLUPer([In()] short CodOpr, [In()] short CodicePLU);
        
        /// <summary>
        /// N1 and N2 are shorts after the operator code, so the range ends are limited to 32767,
        /// and nothing here checks that N1 is not greater than N2.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809701)]
        short opZFNumPro([In()] short CodOpr, [In()] short N1, [In()] short N2);
        
        /// <summary>
        /// Seven shorts: an operator code, then DD1, MM1, YYYY1 and DD2, MM2, YYYY2. Any swap among
        /// them compiles, so named arguments such as DD1: and YYYY2: are the simplest way to keep
        /// each value in place. No check on the managed side confirms that the first date comes
        /// before the second.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809702)]
        short opZFDate([In()] short CodOpr, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2);
        
        /// <summary>
        /// Same seven-short signature as opZFDate. The two methods cannot be told apart by their
        /// arguments.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809703)]
        short opZSommaSFDate([In()] short CodOpr, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2);
        
        /// <summary>
        /// The opReadTotaleFinanziario* calls all take an enumEPS_PERIODO first, sent as a 32-bit
        /// integer. Some also take a second short key, such as NReparto here or NumeroValuta,
        /// NCartaCC, NTicket, NTassa and NContante further down. Each returns only a short, so the
        /// totals themselves are not carried back by the call.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809704)]
        short opReadTotaleFinanziarioReparto([In()] enumEPS_PERIODO Periodo, [In()] short NReparto);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809705)]
        short opReadTotaleFinanziarioResi([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809706)]
        short opReadTotaleFinanziarioStorni([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809707)]
        short opReadTotaleFinanziarioCorrezioni([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809708)]
        short opReadTotaleFinanziarioAnnulliScontrino([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809709)]
        short opReadTotaleFinanziarioScontiVal([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809710)]
        short opReadTotaleFinanziarioScontiPerc([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809711)]
        short opReadTotaleFinanziarioMaggiorazioniPerc([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809712)]
        short opReadTotaleFinanziarioRecCreditiContanti([In()] enumEPS_PERIODO Periodo);
        
        /// <summary>
        /// The EntrateCont, UsciteCont and ContantiVal variants add NumeroValuta after the period,
        /// while opReadTotaleFinanziarioContanti takes the period alone.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809713)]
        short opReadTotaleFinanziarioEntrateCont([In()] enumEPS_PERIODO Periodo, [In()] short NumeroValuta);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809714)]
        short opReadTotaleFinanziarioUsciteCont([In()] enumEPS_PERIODO Periodo, [In()] short NumeroValuta);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809715)]
        short opReadTotaleFinanziarioContantiVal([In()] enumEPS_PERIODO Periodo, [In()] short NumeroValuta);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809716)]
        short opReadTotaleFinanziarioContanti([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809717)]
        short opReadTotaleFinanziarioRecCreditiAssegni([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809718)]
        short opReadTotaleFinanziarioEntrateAssegni([In()] enumEPS_PERIODO Periodo, [In()] short NumeroValuta);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809719)]
        short opReadTotaleFinanziarioUsciteAssegni([In()] enumEPS_PERIODO Periodo, [In()] short NumeroValuta);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809720)]
        short opReadTotaleFinanziarioAssegni([In()] enumEPS_PERIODO Periodo, [In()] short NumeroValuta);
        
        /// <summary>
        /// The second short is NCartaCC, the same type as the card index used by opCredCC and
        /// opProgCredCC.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809721)]
        short opReadTotaleFinanziarioCredCC([In()] enumEPS_PERIODO Periodo, [In()] short NCartaCC);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809722)]
        short opReadTotaleFinanziarioTicket([In()] enumEPS_PERIODO Periodo, [In()] short NTicket);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809723)]
        short opReadTotaleFinanziarioTasse([In()] enumEPS_PERIODO Periodo, [In()] short NTassa);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809724)]
        short opReadTotaleFinanziarioApertureCassetto([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809725)]
        short opReadTotaleFinanziarioFatture([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809726)]
        short opReadTotaleFinanziarioRicevute([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809727)]
        short opReadTotaleFinanziarioScontriniFiscali([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809728)]
        short opReadTotaleFinanziarioScontriniMemoriaFiscale([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809729)]
        short opReadTotaleFinanziarioScontriniNonFiscali([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809730)]
        short opReadTotaleFinanziarioContantiConDesc([In()] enumEPS_PERIODO Periodo, [In()] short NContante);
        
        /// <summary>
        /// From LastDescContante through LastTotalePezziRepartoLetti the getters mix types:
        /// strings, shorts, a bool, 32-bit ints, Currency decimals and one double. Reading them
        /// into variables of the matching type avoids silent narrowing.
        /// </summary>
        [DispIdAttribute(1745027342)]
        string LastDescContante {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027342)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745027341)]
        short LastNumFatt {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027341)]
            get;
        }
        
        [DispIdAttribute(1745027340)]
        short LastNRigheFatt {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027340)]
            get;
        }
        
        [DispIdAttribute(1745027339)]
        short LastNRigheBiancheFatt {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027339)]
            get;
        }
        
        /// <summary>
        /// A bool getter, returned as a VARIANT_BOOL and converted so that any nonzero value reads
        /// as true.
        /// </summary>
        [DispIdAttribute(1745027338)]
        bool LastStampaIntestazione {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027338)]
            get;
        }
        
        [DispIdAttribute(1745027337)]
        string LastDescEsenzione {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027337)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// A 32-bit int, unlike LastNumFatt, which is a short. Copying it into a short truncates
        /// values above 32767.
        /// </summary>
        [DispIdAttribute(1745027336)]
        int LastNum {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027336)]
            get;
        }
        
        [DispIdAttribute(1745027335)]
        short LastParametroDaLeggere {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027335)]
            get;
        }
        
        [DispIdAttribute(1745027334)]
        short LastDatoLetto {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027334)]
            get;
        }
        
        /// <summary>
        /// LastTotalePezziLetti and LastTotaleConteggiLetti are 32-bit ints, and
        /// LastTotaleImportiLetti and LastImponibileLetto are Currency.
        /// </summary>
        [DispIdAttribute(1745027333)]
        int LastTotalePezziLetti {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027333)]
            get;
        }
        
        [DispIdAttribute(1745027332)]
        decimal LastTotaleImportiLetti {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027332)]
            get;
        }
        
        [DispIdAttribute(1745027331)]
        int LastTotaleConteggiLetti {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027331)]
            get;
        }
        
        [DispIdAttribute(1745027330)]
        decimal LastImponibileLetto {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027330)]
            get;
        }
        
        /// <summary>
        /// This one is a double, while LastTotalePezziLetti is an int, so the two cannot be
        /// assigned to each other without a cast.
        /// </summary>
        [DispIdAttribute(1745027329)]
        double LastTotalePezziRepartoLetti {
            [return: MarshalAsAttribute(UnmanagedType.R8)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027329)]
            get;
        }
        
        /// <summary>
        /// NumeroFattura is a 32-bit int, while LastNumFatt and opProgParFatt's NumFatt are shorts.
        /// Passing a short here widens implicitly, but going the other way needs an explicit cast.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809811)]
        short opFattura([In()] short CodOpr, [In()] int NumeroFattura);
        
        /// <summary>
        /// NumeroRicevuta is a 32-bit int after the short operator code, the same shape as
        /// opFattura.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809812)]
        short opRicFiscale([In()] short CodOpr, [In()] int NumeroRicevuta);
        
        /// <summary>
        /// NRigaPromo is a short index before a BSTR text, the same shape as opRigheAgg.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809813)]
        short opPromoAgg([In()] short CodOpr, [In()] short NRigaPromo, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescPromo);
        
        /// <summary>
        /// opReadTotaleFinanziarioChiusureGiornaliere, FiscaleGiornaliero and MaggiorazioniVal
        /// extend the period-only read series. Their slots follow opPromoAgg in declaration order.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809814)]
        short opReadTotaleFinanziarioChiusureGiornaliere([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809815)]
        short opReadTotaleFinanziarioFiscaleGiornaliero([In()] enumEPS_PERIODO Periodo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809816)]
        short opReadTotaleFinanziarioMaggiorazioniVal([In()] enumEPS_PERIODO Periodo);
        
        /// <summary>
        /// Takes the operator code and returns only a short. GetFiscalReceiptNumber near the end
        /// has the same one-short signature.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809817)]
        short opReadNumeroScontrino([In()] short CodOpr);
        
        /// <summary>
        /// TipoBarcode is a plain short, and BarCode is passed as a BSTR without any format check
        /// on the managed side.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809818)]
        short opPrintBarcode([In()] short CodOpr, [In()] short TipoBarcode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string BarCode);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809819)]
        short opRepartoValPlus([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal ValReparto);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809820)]
        short opSubTotValPlus([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal ValSubTotPlus);
        
        /// <summary>
        /// Qta is a float placed before DescProd, and alignment is an enumEPS_ALIGNLIGHT.
        /// PrintRecItem near the end has the same six types in this order. Because float and string
        /// differ, a swap of those two fails to compile.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809821)]
        short opRepartoLight([In()] short CodOpr, [In()] float Qta, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescProd, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In()] enumEPS_ALIGNLIGHT Allineamento);
        
        /// <summary>
        /// One-short call. PrinterStatus near the end takes the same single operator code.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809822)]
        short opReadStato([In()] short CodOpr);
        
        /// <summary>
        /// FullFilePath crosses as a BSTR of the caller's string, with no managed-side check that
        /// the path exists. A relative path is sent as given.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809823)]
        short opProgLogoGrafico([In()] [MarshalAsAttribute(UnmanagedType.BStr)] string FullFilePath);
        
        /// <summary>
        /// Mixes one date (dd, MM, YYYY) with a number range (N1, N2), all shorts, after the
        /// operator code. That is six shorts in a row with nothing to catch a misplaced value.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809824)]
        short opZDGFENumPro([In()] short CodOpr, [In()] short dd, [In()] short MM, [In()] short YYYY, [In()] short N1, [In()] short N2);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809825)]
        short opZDGFEDate([In()] short CodOpr, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2);
        
        /// <summary>
        /// FirstRead is a VARIANT_BOOL after six shorts. The same trailing flag appears on
        /// opReadDGFEDate, opReadDGFEDate2 and the Get_Print* report calls.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809826)]
        short opReadDGFENumPro([In()] short CodOpr, [In()] short dd, [In()] short MM, [In()] short YYYY, [In()] short N1, [In()] short N2, [In()] bool FirstRead);
        
        /// <summary>
        /// Seven shorts for the operator code and two dates, then the FirstRead flag. Apart from
        /// that flag it matches opZDGFEDate.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809827)]
        short opReadDGFEDate([In()] short CodOpr, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2, [In()] bool FirstRead);
        
        /// <summary>
        /// LastModel, LastOEM, LastMatrFiscExtended, LastCPUsw, LastMFsw, LastState and LastDGFE
        /// are BSTR getters, each read in its own call.
        /// </summary>
        [DispIdAttribute(1745027469)]
        string LastModel {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027469)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745027468)]
        string LastOEM {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027468)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745027467)]
        string LastMatrFiscExtended {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027467)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// A bool getter, returned as a VARIANT_BOOL.
        /// </summary>
        [DispIdAttribute(1745027466)]
        bool LastTotAC {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027466)]
            get;
        }
        
        [DispIdAttribute(1745027465)]
        string LastCPUsw {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027465)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745027464)]
        string LastMFsw {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027464)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745027463)]
        string LastState {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027463)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// LastNS and LastNR are 32-bit ints marked I4.
        /// </summary>
        [DispIdAttribute(1745027462)]
        int LastNS {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027462)]
            get;
        }
        
        [DispIdAttribute(1745027461)]
        int LastNR {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027461)]
            get;
        }
        
        [DispIdAttribute(1745027460)]
        string LastDGFE {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027460)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// A settable bool. Its get and set share one DispId, and for early binding the get slot
        /// precedes the set slot.
        /// </summary>
        [DispIdAttribute(1745027459)]
        bool Retry {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027459)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027459)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Read-only bool. Because each read is a separate call, its value can differ between a
        /// read and the next call made on the object.
        /// </summary>
        [DispIdAttribute(1745027560)]
        bool OCXBusy {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027560)]
            get;
        }
        
        /// <summary>
        /// TimeoutOP and TimeoutACK are settable shorts. The declaration states no unit, and the
        /// largest positive value is 32767. LastTimeoutOP and LastTimeoutACK are separate read-only
        /// shorts.
        /// </summary>
        [DispIdAttribute(1745027559)]
        short TimeoutOP {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027559)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027559)]
            [param: In()]
            set;
        }
        
        [DispIdAttribute(1745027558)]
        short TimeoutACK {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027558)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027558)]
            [param: In()]
            set;
        }
        
        [DispIdAttribute(1745027557)]
        short LastTimeoutOP {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027557)]
            get;
        }
        
        [DispIdAttribute(1745027556)]
        short LastTimeoutACK {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027556)]
            get;
        }
        
        /// <summary>
        /// LenCommands is an int passed separately from the Extra string, and the declaration does
        /// not derive one from the other. If the two are meant to agree, the caller has to keep
        /// them consistent. NotUsed is still a VARIANT_BOOL slot and must be supplied.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809917)]
        short opActivateESCPOSCommand([In()] short CodOpr, [In()] int LenCommands, [In()] bool NotUsed, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Extra);
        
        /// <summary>
        /// TypePayment is an enumPAYMENT_TYPE sent as a 32-bit integer. Index and SxDx are plain
        /// shorts. PrintRecTotal near the end has a similar list but ends with an
        /// enumEPS_ALIGNLIGHT instead of a short.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809918)]
        short opPaymentLight([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescPayment, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Importo, [In()] enumPAYMENT_TYPE TypePayment, [In()] short Index, [In()] short SxDx);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809919)]
        short opHeaderAggiuntivo([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescHeader);
        
        /// <summary>
        /// Takes no arguments. opReadGranTotaleNdc and ReadGranTotal near the end also take none,
        /// and LastGranTotale is a Currency getter.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809920)]
        short opReadGranTotale();
        
        /// <summary>
        /// TypeMinus, Rep and SxDx are three shorts after a Currency amount, and nothing stops them
        /// being passed in the wrong order.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809921)]
        short opValMinusLight([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Desc, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Importo, [In()] short TypeMinus, [In()] short Rep, [In()] short SxDx);
        
        /// <summary>
        /// opRepartoStornoLight and opRepartoResoLight share one signature. It ends in a short
        /// SxDx, whereas PrintRecVoidItem and PrintRecRefund end in an enumEPS_ALIGNLIGHT.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809922)]
        short opRepartoStornoLight([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescProd, [In()] float QtaDec, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In()] short SxDx);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809923)]
        short opRepartoResoLight([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescProd, [In()] float QtaDec, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In()] short SxDx);
        
        /// <summary>
        /// Ten parameters: the operator code and five shorts, two BSTR extras, a short barcode type
        /// and the BSTR barcode. PrintBarcode near the end has the identical list. Named arguments
        /// help, since six of the values are shorts.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809924)]
        short opPrintBarcodeExtended([In()] short CodOpr, [In()] short Position, [In()] short Width, [In()] short Lenght, [In()] short HRI, [In()] short HRIF, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Extra1, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Extra2, [In()] short TypeBarcode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string BarCode);
        
        /// <summary>
        /// opReadDGFEState and opDGFEFormat each take only the operator code. EJStatus and EJFormat
        /// near the end have the same shape.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809925)]
        short opReadDGFEState([In()] short CodOpr);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809926)]
        short opDGFEFormat([In()] short CodOpr);
        
        /// <summary>
        /// The six opT* calls all start with RandomNumber and Keyword shorts, in that order.
        /// opTPrintTicket adds TypePrint, FontRow and a BSTR row. The interface does not carry the
        /// two values from one call to the next, so each call must be given them again.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809927)]
        short opTActiveTicketMode([In()] short RandomNumber, [In()] short Keyword);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809928)]
        short opTOpenTicket([In()] short RandomNumber, [In()] short Keyword);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809929)]
        short opTPrintTicket([In()] short RandomNumber, [In()] short Keyword, [In()] short TypePrint, [In()] short FontRow, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string RowToPrint);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809930)]
        short opTCloseTicket([In()] short RandomNumber, [In()] short Keyword);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809931)]
        short opTCancelTicket([In()] short RandomNumber, [In()] short Keyword);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610809932)]
        short opTDeactiveTicketMode([In()] short RandomNumber, [In()] short Keyword);
        
        /// <summary>
        /// ExtendedLicenseGraphic, ExtendedLicenseTicketing and ExtendedLicenseProgramming are
        /// settable BSTR properties. The get and set of each share a DispId, and the value is
        /// copied as a BSTR both ways.
        /// </summary>
        [DispIdAttribute(1745027568)]
        string ExtendedLicenseGraphic {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027568)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027568)]
            [param: In()]
            [param: MarshalAsAttribute(UnmanagedType.BStr)]
            set;
        }
        
        [DispIdAttribute(1745027567)]
        string ExtendedLicenseTicketing {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027567)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027567)]
            [param: In()]
            [param: MarshalAsAttribute(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// LastGranTotale is Currency, and LastNumAzzeramenti is a 32-bit int.
        /// </summary>
        [DispIdAttribute(1745027566)]
        decimal LastGranTotale {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027566)]
            get;
        }
        
        [DispIdAttribute(1745027565)]
        int LastNumAzzeramenti {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027565)]
            get;
        }
        
        /// <summary>
        /// LastDGFEState, LastDGFEUtil and LastDGFENum are three separate short getters.
        /// </summary>
        [DispIdAttribute(1745027564)]
        short LastDGFEState {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027564)]
            get;
        }
        
        [DispIdAttribute(1745027563)]
        short LastDGFEUtil {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027563)]
            get;
        }
        
        [DispIdAttribute(1745027562)]
        short LastDGFENum {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027562)]
            get;
        }
        
        /// <summary>
        /// A read-only bool, marshaled as a VARIANT_BOOL.
        /// </summary>
        [DispIdAttribute(1745027561)]
        bool LastIsPaymentLightGlobal {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027561)]
            get;
        }
        
        /// <summary>
        /// Extra is optional with a declared default, so C# callers may stop after RowDesc.
        /// PrintRecText near the end has the same six types and the same optional Extra.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810011)]
        short opAddRowDesc([In()] short CodOpr, [In()] short TipoRiga, [In()] short NumRiga, [In()] short PrintFont, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string RowDesc, [In(), Optional(), MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] string Extra);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810012)]
        short opReadRigaInt([In()] short NRigaInt);
        
        /// <summary>
        /// Takes one BSTR string and returns a short. The string is sent as given, with no
        /// managed-side encoding change.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810013)]
        short OutputStr([In()] [MarshalAsAttribute(UnmanagedType.BStr)] string OutputSt);
        
        /// <summary>
        /// A string getter declared after OutputStr, so its early-bound slot follows that method's
        /// slot.
        /// </summary>
        [DispIdAttribute(1745027661)]
        string LastDescrRigaIntestazione {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027661)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// opApriScontrinoFiscale and, further down, opChiudiScontrinoFiscale each take one
        /// operator code. BeginFiscalReceipt and CloseFiscalReceipt share the same shape.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810130)]
        short opApriScontrinoFiscale([In()] short CodOpr);
        
        /// <summary>
        /// TipoRichiesta is an enumTipoStampaVisSubTotale. The LastTipoRichiestaSubTotal getter
        /// returns an enumSubRim, a different enum type, so assigning one to the other needs an
        /// explicit cast.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810131)]
        short opStampaVisSubtotale([In()] short CodOpr, [In()] enumTipoStampaVisSubTotale TipoRichiesta, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string SpareWord);
        
        /// <summary>
        /// Seven parameters: CodPLU, DescPLU, three Currency prices, NRep and a BarCode string.
        /// SetPLU near the end has the identical types, and the getters LastCodPLU through
        /// LastBarcodePLU mirror them.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810132)]
        short opProgPLUTable([In()] short CodPLU, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescPLU, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Price1, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Price2, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Price3, [In()] short NRep, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string BarCode);
        
        /// <summary>
        /// NKey then CodPLU, two shorts. opReadDirectPLUKey takes NKey alone, and LastNKey is a
        /// short getter.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810133)]
        short opProgDirectPLUKey([In()] short NKey, [In()] short CodPLU);
        
        /// <summary>
        /// PS2Key then PS2Function, two shorts. LastPS2Key and LastPS2Fun return two shorts in the
        /// same order.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810134)]
        short opProgPS2Key([In()] short PS2Key, [In()] short PS2Function);
        
        /// <summary>
        /// Nine parameters: NumPromotion and an enumEPS_PROMO_TYPE come first, then a short, two
        /// strings, a Currency price, two shorts and DummyBytes. The getters LastNumPromo through
        /// LastCodPLUPromo mirror the first eight in order.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810135)]
        short opProgSalesPromotionTable([In()] short NumPromotion, [In()] enumEPS_PROMO_TYPE TypePromotion, [In()] short CodTastiera, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string BarCode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DescrPromo, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Price, [In()] short NRep, [In()] short CodPLU, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string DummyBytes);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810136)]
        short opReadPLUTable([In()] short CodPLU);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810137)]
        short opReadDirectPLUKey([In()] short NKey);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810138)]
        short opReadPS2Key([In()] short PS2Key);
        
        /// <summary>
        /// Takes one CodPLU short. opReadTotItemAmountPLU has the same signature, so only the name
        /// distinguishes the reset from the read.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810139)]
        short opResetTotItemAmountPLU([In()] short CodPLU);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810140)]
        short opReadSalesPromotionTable([In()] short NumPromotion);
        
        /// <summary>
        /// Here the enum comes before NumPromotion, the reverse of opProgSalesPromotionTable.
        /// Because the types differ, a positional swap fails to compile rather than sending wrong
        /// values.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810141)]
        short opResetSalesPromotionTableAmount([In()] enumEPS_PROMO_TYPE TypePromotion, [In()] short NumPromotion);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810142)]
        short opReadSalesPromotionTableAmount([In()] enumEPS_PROMO_TYPE TypePromotion, [In()] short NumPromotion);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810143)]
        short opReadTotItemAmountPLU([In()] short CodPLU);
        
        /// <summary>
        /// SocketOpen and SocketClose return 32-bit ints rather than shorts, and SocketIsOpen
        /// returns a bool. The INVALID_SOCKET getter is also an int.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810144)]
        int SocketOpen();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810145)]
        int SocketClose();
        
        /// <summary>
        /// LastCodPLU through LastBarcodePLU follow opProgPLUTable's order of short, string, three
        /// Currency, short and string.
        /// </summary>
        [DispIdAttribute(1745027770)]
        short LastCodPLU {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027770)]
            get;
        }
        
        [DispIdAttribute(1745027769)]
        string LastDescPLU {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027769)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745027768)]
        decimal LastPrice1PLU {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027768)]
            get;
        }
        
        [DispIdAttribute(1745027767)]
        decimal LastPrice2PLU {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027767)]
            get;
        }
        
        [DispIdAttribute(1745027766)]
        decimal LastPrice3PLU {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027766)]
            get;
        }
        
        [DispIdAttribute(1745027765)]
        short LastNRepPLU {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027765)]
            get;
        }
        
        [DispIdAttribute(1745027764)]
        string LastBarcodePLU {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027764)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745027763)]
        short LastNKey {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027763)]
            get;
        }
        
        /// <summary>
        /// Returned through I4 as an enumSubRim. An integer that matches no declared member still
        /// arrives as that enum type without error.
        /// </summary>
        [DispIdAttribute(1745027762)]
        enumSubRim LastTipoRichiestaSubTotal {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027762)]
            get;
        }
        
        [DispIdAttribute(1745027761)]
        decimal LastSubRim {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027761)]
            get;
        }
        
        /// <summary>
        /// LastTotItemPLU is a double, and LastTotAmountPLU is Currency.
        /// </summary>
        [DispIdAttribute(1745027760)]
        double LastTotItemPLU {
            [return: MarshalAsAttribute(UnmanagedType.R8)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027760)]
            get;
        }
        
        [DispIdAttribute(1745027759)]
        decimal LastTotAmountPLU {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027759)]
            get;
        }
        
        [DispIdAttribute(1745027758)]
        short LastNumPromo {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027758)]
            get;
        }
        
        /// <summary>
        /// An enumEPS_PROMO_TYPE returned as I4, the same enum the promotion methods take as a
        /// parameter.
        /// </summary>
        [DispIdAttribute(1745027757)]
        enumEPS_PROMO_TYPE LastTypePromo {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027757)]
            get;
        }
        
        [DispIdAttribute(1745027756)]
        short LastCodKeyPromo {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027756)]
            get;
        }
        
        [DispIdAttribute(1745027755)]
        string LastBarcodePromo {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027755)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745027754)]
        string LastDescPromo {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027754)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745027753)]
        decimal LastPricePromo {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027753)]
            get;
        }
        
        [DispIdAttribute(1745027752)]
        short LastNRepPromo {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027752)]
            get;
        }
        
        [DispIdAttribute(1745027751)]
        short LastCodPLUPromo {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027751)]
            get;
        }
        
        /// <summary>
        /// A settable enumEPS_COMM_MODALITY sent as a 32-bit integer. Its get and set share one
        /// DispId.
        /// </summary>
        [DispIdAttribute(1745027750)]
        enumEPS_COMM_MODALITY COMM_Modality {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027750)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027750)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// A settable BSTR. Nothing on the managed side parses or validates it as an address; the
        /// string is passed exactly as given.
        /// </summary>
        [DispIdAttribute(1745027749)]
        string RemotePrinterIPAddress {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027749)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027749)]
            [param: In()]
            [param: MarshalAsAttribute(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// A short, so the largest positive value is 32767. A port number above that does not fit a
        /// positive short: an unchecked cast of 50000 gives -15536, and this declaration carries
        /// only those 16 bits.
        /// </summary>
        [DispIdAttribute(1745027748)]
        short RemotePrinterTCPPortNumber {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027748)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027748)]
            [param: In()]
            set;
        }
        
        [DispIdAttribute(1745027747)]
        short LastPS2Key {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027747)]
            get;
        }
        
        [DispIdAttribute(1745027746)]
        short LastPS2Fun {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027746)]
            get;
        }
        
        /// <summary>
        /// LastTotOp1 and LastTotOp2 are shorts, and LastTotImp1 and LastTotImp2 are Currency. The
        /// four are read through four separate calls.
        /// </summary>
        [DispIdAttribute(1745027745)]
        short LastTotOp1 {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027745)]
            get;
        }
        
        [DispIdAttribute(1745027744)]
        decimal LastTotImp1 {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027744)]
            get;
        }
        
        [DispIdAttribute(1745027743)]
        short LastTotOp2 {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027743)]
            get;
        }
        
        [DispIdAttribute(1745027742)]
        decimal LastTotImp2 {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027742)]
            get;
        }
        
        /// <summary>
        /// handleSocket is an [In, Out] ref int, so the caller must pass an assignable variable.
        /// The value the component leaves there is copied back after the call, separately from the
        /// bool result.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810233)]
        bool SocketIsOpen([In(), Out()] ref int handleSocket);
        
        /// <summary>
        /// A settable short; the declaration names no unit, and the largest positive value is
        /// 32767.
        /// </summary>
        [DispIdAttribute(1745027962)]
        short TCPConnTimeOut {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027962)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745027962)]
            [param: In()]
            set;
        }
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810322)]
        short opReadTotaleFinanziarioNoteDiCredito([In()] enumEPS_PERIODO Periodo);
        
        /// <summary>
        /// Passes a BSTR after the operator code. SetFiscalSerialNumber near the end takes several
        /// strings instead of one.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810414)]
        short opProgMatricolaFiscale([In()] short CodOpr, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string MatricolaFiscale);
        
        /// <summary>
        /// opResetPrinter and PrinterReset share the one-short signature. opTestPrinter below has
        /// it as well.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810415)]
        short opResetPrinter([In()] short CodOpr);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810416)]
        short opReadGranTotaleNdc();
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810417)]
        short opTestPrinter([In()] short CodOpr);
        
        [DispIdAttribute(1745028052)]
        string ExtendedLicenseProgramming {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028052)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028052)]
            [param: In()]
            [param: MarshalAsAttribute(UnmanagedType.BStr)]
            set;
        }
        
        [DispIdAttribute(1745028051)]
        decimal LastGranTotaleNoteDiCredito {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028051)]
            get;
        }
        
        /// <summary>
        /// NContante then a Currency amount. opReadContanteConDescrizionePredefinito takes only
        /// NContante, and LastImportoContanteDesc is a Currency getter.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810510)]
        short opProgContanteConDescPredefinito([In()] short NContante, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Importo);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810511)]
        short opReadContanteConDescrizionePredefinito([In()] short NContante);
        
        [DispIdAttribute(1745028146)]
        decimal LastImportoContanteDesc {
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028146)]
            get;
        }
        
        /// <summary>
        /// INVALID_SOCKET is a read-only property, not a constant. Each read is a call into the
        /// component, and its value cannot be used where C# requires a compile-time constant, such
        /// as a switch case label.
        /// </summary>
        [DispIdAttribute(1745028240)]
        int INVALID_SOCKET {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028240)]
            get;
        }
        
        /// <summary>
        /// Three shorts in the positions of Giorno, Mese and Anno. The matching getter
        /// LastDatePeriodicalCheck is a DateTime, so converting between the two forms is up to the
        /// caller.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810607)]
        short opProgDatePeriodicalCheck([In()] short Giorno, [In()] short Mese, [In()] short Anno);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810608)]
        short opReadDatePeriodicalCheck();
        
        /// <summary>
        /// Adds an enumTipologiaScontrinoDGFE after the operator code to the seven-short date range
        /// of opZDGFEDate, making eight parameters in all.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810609)]
        short opZDGFEDate2([In()] short CodOpr, [In()] enumTipologiaScontrinoDGFE TipologiaScontrino, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2);
        
        /// <summary>
        /// Same as opZDGFEDate2 plus the trailing FirstRead VARIANT_BOOL.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810610)]
        short opReadDGFEDate2([In()] short CodOpr, [In()] enumTipologiaScontrinoDGFE TipologiaScontrino, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2, [In()] bool FirstRead);
        
        [DispIdAttribute(1745028241)]
        System.DateTime LastDatePeriodicalCheck {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028241)]
            get;
        }
        
        /// <summary>
        /// InitAddress is a BSTR and BytesToRead a short. The getters LastMemoryDumpType,
        /// LastMemoryDumpHexInitAddressToRead and LastMemoryDumpBytesToRead return the same three
        /// types in the same order.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810744)]
        short opMemoryDump([In()] enum_EPS_MEMORY_DUMP MemoryType, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string InitAddress, [In()] short BytesToRead);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810745)]
        short opChiudiScontrinoFiscale([In()] short CodOpr);
        
        /// <summary>
        /// TotalAmount is Currency and InvoiceType a short. Spare is a BSTR that must still be
        /// supplied, since it is not optional.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810746)]
        short opBeginFiscalDocument([In()] short OperatorCode, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal TotalAmount, [In()] short InvoiceType, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Spare);
        
        /// <summary>
        /// Takes the operator code and a required Spare string.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810747)]
        short opPrintTotalAmountFiscalDocument([In()] short OperatorCode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Spare);
        
        /// <summary>
        /// Confirmed is a VARIANT_BOOL between the operator code and the required Spare string.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810748)]
        short opEndFiscalDocument([In()] short OperatorCode, [In()] bool Confirmed, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Spare);
        
        /// <summary>
        /// Same five types as opProgParFatt: three shorts, a bool and a string.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810749)]
        short SetInvoiceParameters([In()] short InvoiceNumber, [In()] short TotalNumberOfLines, [In()] short TotalNumberOfHeaderLines, [In()] bool PrintHeader, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string TaxExemptionDescription);
        
        /// <summary>
        /// Three shorts, then two VARIANT_BOOLs, PrintHeader and DefaultPrintInvoiceOrFiscalDoc.
        /// Swapping the two bools compiles unnoticed, so named arguments help.
        /// GetFiscalDocParameters takes no arguments.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810750)]
        short SetFiscalDocParameters([In()] short FiscalDocumentNumber, [In()] short TotalNumberOfLines, [In()] short TotalNumberOfHeaderLines, [In()] bool PrintHeader, [In()] bool DefaultPrintInvoiceOrFiscalDoc);
        
        /// <summary>
        /// Eight parameters: three shorts, a Currency OperationAmount, a short VatIndex, a Currency
        /// VatAmount and two required Spare strings.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810751)]
        short SetInvoiceManagement([In()] short OperatorCode, [In()] short InvoiceType, [In()] short OperationType, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal OperationAmount, [In()] short VatIndex, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal VatAmount, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Spare1, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Spare2);
        
        /// <summary>
        /// Seventeen parameters, thirteen of them Currency: Amount1 and VatAmount1, five GrosAmount
        /// and VatAmount pairs, and AdjustmentAmount. Each must fit in CY and is cut to four
        /// decimals. Since the amounts are positional and alike in type, named arguments are the
        /// practical way to avoid shifting a value into the neighbouring slot.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810752)]
        short FiscalDocumentRecord([In()] short OperatorCode, [In()] short InvoiceType, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Amount1, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal VatAmount1, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal GrosAmount2, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal VatAmount2, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal GrosAmount3, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal VatAmount3, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal GrosAmount4, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal VatAmount4, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal GrosAmount5, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal VatAmount5, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal GrosAmount6, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal VatAmount6, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal AdjustmentAmount, [In()] short AdjustmentType, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Spare);
        
        /// <summary>
        /// TrailerLineNumber then a BSTR description. GetInvoiceTrailerLine takes the number alone,
        /// and LastTrailerLineNumber and LastTrailerLineDescription mirror the two types.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810753)]
        short SetInvoiceTrailerLine([In()] short TrailerLineNumber, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string TrailerLineDescription);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810754)]
        short GetInvoiceTrailerLine([In()] short TrailerLineNumber);
        
        /// <summary>
        /// ResetCounter is optional with a DefaultParameterValue of false, so a call that omits it
        /// compiles false into the call site. The getters LastMaintenanceCounterType,
        /// LastMaintenanceCounterReset and LastMaintenanceCounterValue return the enum, a bool and
        /// an int.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810755)]
        short opReadMaintenanceCounter([In()] enum_EPS_MAINTENANCE_COUNTER CounterType, [In(), Optional()] [DefaultParameterValue(false)] bool ResetCounter);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810756)]
        short GetInvoiceParameters();
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810757)]
        short GetFiscalDocParameters();
        
        /// <summary>
        /// InvoiceNumber is a 32-bit int, like opFattura's NumeroFattura. SetInvoiceParameters
        /// takes its InvoiceNumber as a short.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810758)]
        short PrintInvoice([In()] short CodOpr, [In()] int InvoiceNumber);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810759)]
        short PrintFiscalDocument([In()] short CodOpr, [In()] int FiscalDocumentNumber);
        
        /// <summary>
        /// BeginFiscalReceipt and CloseFiscalReceipt take one operator code each. PrintRecVoid
        /// below has the same shape.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810760)]
        short BeginFiscalReceipt([In()] short OperatorCode);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810761)]
        short CloseFiscalReceipt([In()] short OperatorCode);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810762)]
        short PrintRecVoid([In()] short OperatorCode);
        
        /// <summary>
        /// Same six types as opRepartoLight, with Quantity before Description and an
        /// enumEPS_ALIGNLIGHT last.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810763)]
        short PrintRecItem([In()] short OperatorCode, [In()] float Quantity, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Description, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Price, [In()] short DepartmentCode, [In()] enumEPS_ALIGNLIGHT TextAlignment);
        
        /// <summary>
        /// Description comes before Quantity here, the opposite of PrintRecItem. Because string and
        /// float differ, copying arguments across positionally fails to compile instead of mixing
        /// them up.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810764)]
        short PrintRecRefund([In()] short OperatorCode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Description, [In()] float Quantity, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Price, [In()] short DepartmentCode, [In()] enumEPS_ALIGNLIGHT TextAlignment);
        
        /// <summary>
        /// Same order and types as PrintRecRefund.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810765)]
        short PrintRecVoidItem([In()] short OperatorCode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Description, [In()] float Quantity, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Price, [In()] short DepartmentCode, [In()] enumEPS_ALIGNLIGHT TextAlignment);
        
        /// <summary>
        /// Carries TypeLibFuncFlags.FHidden, so type-library browsers omit it. It still occupies
        /// its own vtable slot and DispId. PrintRecAdjustment near the end has the identical
        /// parameter list under a different name and DispId.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810766)]
        [TypeLibFuncAttribute(TypeLibFuncFlags.FHidden)]
        short PrintRecAjustment([In()] short OperatorCode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Description, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Amount, [In()] short TypeMinus, [In()] short DepartmentCode, [In()] enumEPS_ALIGNLIGHT TextAlignment);
        
        /// <summary>
        /// TypePayment is an enumPAYMENT_TYPE and Index a short, followed by an enumEPS_ALIGNLIGHT
        /// rather than the short SxDx of opPaymentLight.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810767)]
        short PrintRecTotal([In()] short OperatorCode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Description, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Amount, [In()] enumPAYMENT_TYPE TypePayment, [In()] short Index, [In()] enumEPS_ALIGNLIGHT TextAlignment);
        
        /// <summary>
        /// Takes the same enumTipoStampaVisSubTotale and SpareWord string as opStampaVisSubtotale.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810768)]
        short PrintRecSubtotal([In()] short OperatorCode, [In()] enumTipoStampaVisSubTotale TypePrint, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string SpareWord);
        
        /// <summary>
        /// Same six types and optional Extra as opAddRowDesc.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810769)]
        short PrintRecText([In()] short OperatorCode, [In()] short RowType, [In()] short RowIndex, [In()] short RowFont, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string RowText, [In(), Optional(), MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] string Extra);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810770)]
        short GetFiscalReceiptNumber([In()] short OperatorCode);
        
        /// <summary>
        /// BeginNoFiscalReceipt, PrintRecNormal and EndNoFiscalReceipt have the same shapes as
        /// opIniSNoFisc, opDatiSNoFisc and opEndSNoFisc.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810771)]
        short BeginNoFiscalReceipt([In()] short OperatorCode);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810772)]
        short PrintRecNormal([In()] short OperatorCode, [In()] short Font, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Text);
        
        /// <summary>
        /// Returns a VARIANT as an object, like opEndSNoFisc. Check the runtime type before
        /// casting, and expect null for an empty VARIANT.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.Struct)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810773)]
        object EndNoFiscalReceipt([In()] short OperatorCode);
        
        /// <summary>
        /// The same ten types as opPrintBarcodeExtended, with OperatorCode and BarcodeType in place
        /// of CodOpr and TypeBarcode.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810774)]
        short PrintBarcode([In()] short OperatorCode, [In()] short Position, [In()] short Width, [In()] short Lenght, [In()] short HRI, [In()] short HRIF, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Extra1, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Extra2, [In()] short BarcodeType, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string BarCode);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810775)]
        short PrinterStatus([In()] short OperatorCode);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810776)]
        short PrinterReset([In()] short OperatorCode);
        
        /// <summary>
        /// Same shape as opMsgVisoreCortesia: a short, a string and two optional shorts defaulting
        /// to 0, compiled into each call that omits them.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810777)]
        short DisplayText([In()] short OperatorCode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Text, [In(), Optional(), DefaultParameterValue(((short)(0)))] short DisplayType, [In(), Optional(), DefaultParameterValue(((short)(0)))] short CursorPosition);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810778)]
        short EJStatus([In()] short OperatorCode);
        
        /// <summary>
        /// Ten parameters: the operator code, two enums, two three-short dates and FirstRead. The
        /// two enums are different types, so they cannot be swapped without a compile error.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810779)]
        short Get_PrintEJData([In()] short OperatorCode, [In()] enumTipologiaRichiestaDGFE OperationType, [In()] enumTipologiaScontrinoDGFE ReceiptType, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2, [In()] bool FirstRead);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810780)]
        short EJFormat([In()] short OperatorCode);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810781)]
        short OpenDrawer([In()] short OperatorCode);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810782)]
        short DisableKeyboard([In()] short OperatorCode);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810783)]
        short EnableKeyboard([In()] short OperatorCode);
        
        /// <summary>
        /// Number is optional with default 0. GetHistoricData has the same signature.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810784)]
        short GetDailyData([In()] short Index, [In(), Optional(), DefaultParameterValue(((short)(0)))] short Number);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810785)]
        short GetHistoricData([In()] short Index, [In(), Optional(), DefaultParameterValue(((short)(0)))] short Number);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810786)]
        short ReadGranTotal();
        
        /// <summary>
        /// PrintZReport and PrintZReport_FinancialData each take one operator code.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810787)]
        short PrintZReport([In()] short OperatorCode);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810788)]
        short PrintZReport_FinancialData([In()] short OperatorCode);
        
        /// <summary>
        /// Same shape as opZFNumPro: the operator code then N1 and N2.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810789)]
        short PrintFMReportByNumber([In()] short OperatorCode, [In()] short N1, [In()] short N2);
        
        /// <summary>
        /// PrintFMReportByDate and PrintFMReportSummingByDate each repeat opZFDate's seven shorts.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810790)]
        short PrintFMReportByDate([In()] short OperatorCode, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810791)]
        short PrintFMReportSummingByDate([In()] short OperatorCode, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2);
        
        /// <summary>
        /// Takes one operator code.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810792)]
        short PrintFMReportAll([In()] short OperatorCode);
        
        /// <summary>
        /// SetHeaderLine takes a RowIndex and a BSTR row. GetHeaderLine takes RowIndex alone, and
        /// SetHeaderFont and GetHeaderFont key on a short row index as well.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810793)]
        short SetHeaderLine([In()] short RowIndex, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string RowText);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810794)]
        short GetHeaderLine([In()] short RowIndex);
        
        /// <summary>
        /// SerialNumber and PrinterModel are two required BSTRs after the operator code. Both are
        /// strings, so swapping them compiles.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810795)]
        short SetFiscalManufacturingSerialNumber([In()] short OperatorCode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string SerialNumber, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string PrinterModel);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810796)]
        short GetFiscalManufacturingSerialNumber([In()] short OperatorCode);
        
        /// <summary>
        /// Four BSTR strings follow the operator code, so only their order separates them, and a
        /// swap goes unnoticed by the compiler.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810797)]
        short SetFiscalSerialNumber([In()] short OperatorCode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string FiscalSerialNumber, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string PrinterModel, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string AreaID, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Spare);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810798)]
        short GetFiscalSerialNumber([In()] short OperatorCode);
        
        /// <summary>
        /// OperationType is an enum_EPS_REPORT, followed by two shorts, a Spare string and
        /// FirstRead. LastReportData is a string getter.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810799)]
        short Get_PrintReport([In()] short OperatorCode, [In()] enum_EPS_REPORT OperationType, [In()] short ReportType, [In()] short DataIndex, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Spare, [In()] bool FirstRead);
        
        /// <summary>
        /// Thirteen parameters: the operator code, an enum_EPS_FM_REPORT, two mode shorts, a start
        /// date and an end date as three shorts each, ZRepStart and ZRepEnd, and FirstRead. Nine
        /// consecutive shorts make named arguments the safer way to call it.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810800)]
        short Get_PrintFMReport([In()] short OperatorCode, [In()] enum_EPS_FM_REPORT OperationType, [In()] short ReportAmountType, [In()] short AccessDataMode, [In()] short DDStart, [In()] short MMStart, [In()] short YYYYStart, [In()] short DDEnd, [In()] short MMEnd, [In()] short YYYYEnd, [In()] short ZRepStart, [In()] short ZRepEnd, [In()] bool FirstRead);
        
        /// <summary>
        /// Twenty-one parameters: the operator code, an enum_EPS_DGFE_REPORT, two shorts, two
        /// three-short dates, Z report and ticket ranges, six time shorts and FirstRead. All but
        /// the enum and the final bool are shorts, so named arguments are the only compile-time
        /// guard against a shifted value.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810801)]
        short Get_PrintEJReport([In()] short OperatorCode, [In()] enum_EPS_DGFE_REPORT OperationType, [In()] short DocumentType, [In()] short AccessDataMode, [In()] short DDStart, [In()] short MMStart, [In()] short YYYYStart, [In()] short DDEnd, [In()] short MMEnd, [In()] short YYYYEnd, [In()] short ZRepStart, [In()] short ZRepEnd, [In()] short TicketStart, [In()] short TicketEnd, [In()] short TimeHHStart, [In()] short TimeMMStart, [In()] short TimeSSStart, [In()] short TimeHHEnd, [In()] short TimeMMEnd, [In()] short TimeSSEnd, [In()] bool FirstRead);
        
        /// <summary>
        /// The same five shorts as opProgDataOra. GetDate takes no arguments and returns only a
        /// short.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810802)]
        short SetDate([In()] short dd, [In()] short MM, [In()] short YYYY, [In()] short HHour, [In()] short MMinute);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810803)]
        short GetDate();
        
        /// <summary>
        /// Same eleven types in the same order as opProgReparto. The four Currency values are
        /// Price1, Price2, Price3 and PriceLimit.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810804)]
        short SetDepartment([In()] short DepartmentCode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Description, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Price1, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Price2, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Price3, [In()] short SingleItem, [In()] short VatCode, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal PriceLimit, [In()] short PrintoutGroup, [In()] short GoodsTypologyCollection, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string MeasureUnit);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810805)]
        short GetDepartment([In()] short DepartmentCode);
        
        /// <summary>
        /// Same seven types as opProgPLUTable.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810806)]
        short SetPLU([In()] short PLUCode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Description, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Price1, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Price2, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Price3, [In()] short Department, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string BarCode);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810807)]
        short GetPLU([In()] short PLUCode);
        
        /// <summary>
        /// Same short and float shape as opProgTassa.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810808)]
        short SetVatTable([In()] short VatCode, [In()] float VatValue);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810809)]
        short GetVatTable([In()] short VatCode);
        
        /// <summary>
        /// Same two-short shape as opProgFlag.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810810)]
        short SetFlags([In()] short FlagIdx, [In()] short FlagValue);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810811)]
        short GetFlags([In()] short FlagIdx);
        
        /// <summary>
        /// Same two-short shape as opProgConf.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810812)]
        short SetConfigurazion([In()] short ConfIdx, [In()] short ConfValue);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810813)]
        short GetConfigurazion([In()] short ConfIdx);
        
        /// <summary>
        /// HeaderRowIndex then HeaderRowFont, both shorts, so their order is not checked.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810814)]
        short SetHeaderFont([In()] short HeaderRowIndex, [In()] short HeaderRowFont);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810815)]
        short GetHeaderFont([In()] short HeaderRowIndex);
        
        /// <summary>
        /// Alignment is an enum_EPS_DISPLAY_ALIGNMENT, not the enumEPS_ALIGNLIGHT the other
        /// PrintRec* calls use. A value of one enum does not convert to the other without a cast.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810816)]
        short PrintRecAdjustmentVoid([In()] short OperatorCode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Description, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Amount, [In()] short AdjustmentVoidType, [In()] short DepartmentCode, [In()] enum_EPS_DISPLAY_ALIGNMENT Alignment);
        
        /// <summary>
        /// Like PrintRecAdjustmentVoid, it ends with an enum_EPS_DISPLAY_ALIGNMENT, and it
        /// otherwise mirrors PrintRecTotal's order.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810817)]
        short PrintRecTotalVoid([In()] short OperatorCode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Description, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Amount, [In()] enumPAYMENT_TYPE PaymentType, [In()] short PaymentIndex, [In()] enum_EPS_DISPLAY_ALIGNMENT Alignment);
        
        /// <summary>
        /// A read-only bool marshaled as a VARIANT_BOOL.
        /// </summary>
        [DispIdAttribute(1745028365)]
        bool LastMaintenanceCounterReset {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028365)]
            get;
        }
        
        [DispIdAttribute(1745028364)]
        enum_EPS_MAINTENANCE_COUNTER LastMaintenanceCounterType {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028364)]
            get;
        }
        
        [DispIdAttribute(1745028363)]
        int LastMaintenanceCounterValue {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028363)]
            get;
        }
        
        /// <summary>
        /// LastMemoryDumpType, LastMemoryDumpHexInitAddressToRead and LastMemoryDumpBytesToRead
        /// repeat opMemoryDump's three parameter types. LastMemoryDump is a separate string.
        /// </summary>
        [DispIdAttribute(1745028362)]
        enum_EPS_MEMORY_DUMP LastMemoryDumpType {
            [return: MarshalAsAttribute(UnmanagedType.I4)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028362)]
            get;
        }
        
        [DispIdAttribute(1745028361)]
        string LastMemoryDumpHexInitAddressToRead {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028361)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745028360)]
        short LastMemoryDumpBytesToRead {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028360)]
            get;
        }
        
        [DispIdAttribute(1745028359)]
        string LastMemoryDump {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028359)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// LastFiscalDocNumber, LastFiscalDocNumberOfLines and LastFiscalDocNumberOfHeaderLines are
        /// shorts. The two bools below follow SetFiscalDocParameters' order.
        /// </summary>
        [DispIdAttribute(1745028358)]
        short LastFiscalDocNumber {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028358)]
            get;
        }
        
        [DispIdAttribute(1745028357)]
        short LastFiscalDocNumberOfLines {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028357)]
            get;
        }
        
        [DispIdAttribute(1745028356)]
        short LastFiscalDocNumberOfHeaderLines {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028356)]
            get;
        }
        
        [DispIdAttribute(1745028355)]
        bool LastFiscalDocPrintHeader {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028355)]
            get;
        }
        
        [DispIdAttribute(1745028354)]
        bool LastFiscalDocDefaultPrintFiscalDoc {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028354)]
            get;
        }
        
        [DispIdAttribute(1745028353)]
        short LastTrailerLineNumber {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028353)]
            get;
        }
        
        [DispIdAttribute(1745028352)]
        string LastTrailerLineDescription {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028352)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// LastFSN, LastAPPROVAL and LastAREAID are three BSTR getters, each read in its own call.
        /// </summary>
        [DispIdAttribute(1745028351)]
        string LastFSN {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028351)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745028350)]
        string LastAPPROVAL {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028350)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745028349)]
        string LastAREAID {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028349)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// LastSec joins the short date and time getters. LastZReportNumber, LastTicketNumber,
        /// LastDocType, LastRowFont, LastOperationType and LastEJRowNumber are also shorts.
        /// </summary>
        [DispIdAttribute(1745028348)]
        short LastSec {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028348)]
            get;
        }
        
        [DispIdAttribute(1745028347)]
        short LastZReportNumber {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028347)]
            get;
        }
        
        [DispIdAttribute(1745028346)]
        short LastTicketNumber {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028346)]
            get;
        }
        
        [DispIdAttribute(1745028345)]
        short LastDocType {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028345)]
            get;
        }
        
        [DispIdAttribute(1745028344)]
        short LastRowFont {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028344)]
            get;
        }
        
        [DispIdAttribute(1745028343)]
        short LastOperationType {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028343)]
            get;
        }
        
        [DispIdAttribute(1745028342)]
        short LastEJRowNumber {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028342)]
            get;
        }
        
        /// <summary>
        /// A DateTime returned as an OLE Automation DATE, converted in the same way as LastDate.
        /// </summary>
        [DispIdAttribute(1745028341)]
        System.DateTime LastTimeStamp {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028341)]
            get;
        }
        
        /// <summary>
        /// LastFMData and LastReportData are two BSTR getters, read separately.
        /// </summary>
        [DispIdAttribute(1745028340)]
        string LastFMData {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028340)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745028339)]
        string LastReportData {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028339)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// A settable bool marshaled as a VARIANT_BOOL. Its get and set share one DispId.
        /// </summary>
        [DispIdAttribute(1745028546)]
        bool OEMStringConversion {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028546)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028546)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Has the same parameter list as the hidden PrintRecAjustment, but a different DispId and
        /// a later vtable slot. Only this one is visible in type browsers.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810929)]
        short PrintRecAdjustment([In()] short OperatorCode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Description, [In()] [MarshalAsAttribute(UnmanagedType.Currency)] decimal Amount, [In()] short TypeMinus, [In()] short DepartmentCode, [In()] enumEPS_ALIGNLIGHT TextAlignment);
        
        /// <summary>
        /// GetForeignCurrency takes CurrencyCode alone. SetForeignCurrency takes the code, a
        /// description, a double rate and a required Spare string.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810930)]
        short GetForeignCurrency([In()] short CurrencyCode);
        
        [return: MarshalAsAttribute(UnmanagedType.I2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(1610810931)]
        short SetForeignCurrency([In()] short CurrencyCode, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string CurrencyDescription, [In()] double CurrencyChangeRate, [In()] [MarshalAsAttribute(UnmanagedType.BStr)] string Spare);
        
        /// <summary>
        /// The final getters mirror SetForeignCurrency's first three types: a short, a string and a
        /// double rate marked R8. As the last members, their slots end the vtable, so anything
        /// added after them leaves every earlier slot in place.
        /// </summary>
        [DispIdAttribute(1745028549)]
        short LastForeignCurrencyCode {
            [return: MarshalAsAttribute(UnmanagedType.I2)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028549)]
            get;
        }
        
        [DispIdAttribute(1745028548)]
        string LastForeignCurrencyDescription {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028548)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(1745028547)]
        double LastForeignCurrencyChangeRate {
            [return: MarshalAsAttribute(UnmanagedType.R8)]
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1745028547)]
            get;
        }
    }
}
