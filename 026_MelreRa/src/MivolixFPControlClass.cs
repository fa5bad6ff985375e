/*
 * Wraps a licensed COM ActiveX control, whose class identifier is in the Guid attribute, as a
 * runtime-callable class: constructing it asks COM to create the control, and each member is an
 * extern stub that the runtime forwards to the COM object through the interfaces the class
 * implements. No member has a managed body and the class declares no fields, so any state, such as
 * an open port or socket, lives inside the COM object. Attributes decide how arguments cross the
 * boundary: decimal goes as OLE Currency, string as BSTR, bool as VARIANT_BOOL, and enums as
 * integers. Most members return a 16-bit short. Many pairs of members have identical parameter
 * layouts under two naming styles.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MelreRa
{
    /// <summary>
    /// ComImport with this Guid makes `new MivolixFPControlClass()` create the COM coclass with
    /// that class identifier instead of running a managed constructor. The type-library flags mark
    /// the coclass as a licensed control. ComSourceInterfaces names the outgoing event interface,
    /// and implementing __MivolixFPControl_Event lets handlers attach to those events.
    /// ClassInterface None means no extra class interface is generated, so late-bound clients see
    /// only the listed interfaces.
    /// </summary>
    [ComImport, ComSourceInterfaces("MelreRa.__MivolixFPControl\0\0"), TypeLibType(TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl), Guid("0A454FD5-91A3-4AEF-9FEC-07EDE1DA4421"), ClassInterface(ClassInterfaceType.None)]
    public class MivolixFPControlClass : _MivolixFPControl, MivolixFPControl, __MivolixFPControl_Event
    {
        /// <summary>
        /// Takes a 16-bit level and a 32-bit code and returns a managed string built from the BSTR
        /// the control hands back. It is one of only nine members that return something other than
        /// a short. The DispId on every member identifies it to IDispatch callers, so changing one
        /// would make late-bound calls reach a different member or fail.
        /// </summary>
        [DispId(1610809462), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetLastErrorDescription([In] short ErrorLevel, [In] int ErrorCode);

        /// <summary>
        /// InternalCall with extern means the runtime supplies the body, which dispatches to the
        /// COM object; there is no managed code to step into. CodOpr is a short, so it can carry
        /// only values from -32768 to 32767, and it leads the parameter list of most op members.
        /// </summary>
        [DispId(1610809463), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opApriCassetto([In] short CodOpr);

        /// <summary>
        /// The paper choice is an enum and crosses the boundary as its underlying integer. A cast
        /// integer that matches no named member of enumEPS_PAPER is still passed through unchanged,
        /// because the marshaler does not validate enum values.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809464)]
        public virtual extern short opAlzoCarta([In] short CodOpr, [In] enumEPS_PAPER TipoCarta);

        /// <summary>
        /// MarshalAs Currency converts the decimal to an OLE CY, a 64-bit integer scaled by 10,000.
        /// For example, 12.50m travels as 125000. A value with a fifth decimal place cannot be
        /// carried exactly. Magnitudes beyond about 922,337,203,685,477 fall outside the CY range
        /// altogether.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809465)]
        public virtual extern short opAssegno([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

        [DispId(1610809466), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opAttivazioneEuro([In] short CodOpr);

        [DispId(1610809467), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opBloccoTastiera([In] short CodOpr);

        /// <summary>
        /// The default of 0.0000m is compiled into each C# call site that omits Importo, so those
        /// callers send zero. Changing the default here affects such callers only after they are
        /// recompiled.
        /// </summary>
        [DispId(1610809468), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opContante([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo = 0.0000m);

        /// <summary>
        /// NValuta is the same kind of currency index taken by opProgValuta and opReadValuta. As
        /// with opContante, omitting the last argument from C# sends a Currency zero.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809469)]
        public virtual extern short opContanteVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0.0000m);

        [DispId(1610809470), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opCorr([In] short CodOpr);

        /// <summary>
        /// NCartaCC is the same index that opProgCredCC programs and opReadCredCC and
        /// opReadTotaleFinanziarioCredCC read. The member takes only that index, with no amount.
        /// </summary>
        [DispId(1610809471), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opCredCC([In] short CodOpr, [In] short NCartaCC);

        /// <summary>
        /// Has the same parameter layout as PrintRecNormal: an operator short, a font short, then
        /// the text as a BSTR.
        /// </summary>
        [DispId(1610809472), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opDatiSNoFisc([In] short CodOpr, [In] short Font, [In, MarshalAs(UnmanagedType.BStr)] string DescRiga);

        [DispId(1610809473), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opDescAgg([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string Descr);

        /// <summary>
        /// The return is a VARIANT converted to object by its variant type. VT_I2 arrives as a
        /// boxed short, VT_BSTR as a string, and VT_EMPTY as null. Callers should test the runtime
        /// type first, because a direct (short) cast throws InvalidCastException when the variant
        /// holds anything else. EndNoFiscalReceipt returns the same way.
        /// </summary>
        [DispId(1610809474), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object opEndSNoFisc([In] short CodOpr);

        /// <summary>
        /// Same single-parameter shape as BeginNoFiscalReceipt. Together with opDatiSNoFisc and
        /// opEndSNoFisc, it mirrors the BeginNoFiscalReceipt, PrintRecNormal and EndNoFiscalReceipt
        /// trio.
        /// </summary>
        [DispId(1610809475), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opIniSNoFisc([In] short CodOpr);

        /// <summary>
        /// NumVisore and Cursore default to 0 when omitted from C#. DisplayText has the same layout
        /// and the same defaults.
        /// </summary>
        [DispId(1610809476), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opMsgVisoreCortesia([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string Descr, [In] short NumVisore = 0, [In] short Cursore = 0);

        /// <summary>
        /// The setter for the values that opReadConf reads back. It takes two shorts, an index and
        /// a value. SetConfigurazion and GetConfigurazion have the same shapes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809477)]
        public virtual extern short opProgConf([In] short NumConf, [In] short Conf);

        [DispId(1610809478), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opProgCredCC([In] short NCartaCC, [In, MarshalAs(UnmanagedType.BStr)] string DescCartaCC);

        /// <summary>
        /// Five shorts in day, month, year, hour, minute order. A four-digit year fits easily,
        /// since a short holds up to 32767. Because every argument has the same type, swapping day
        /// and month compiles silently. SetDate uses the same order.
        /// </summary>
        [DispId(1610809479), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opProgDataOra([In] short Giorno, [In] short Mese, [In] short Anno, [In] short Ore, [In] short Minuti);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809480)]
        public virtual extern short opProgFlag([In] short NumFlag, [In] short Flag);

        /// <summary>
        /// PerOpr is a single-precision float, so a value like 0.1 is stored only approximately.
        /// The description goes as a BSTR, and CodOprSegr is a further operator short.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809481)]
        public virtual extern short opProgOpr([In] short NumeroOperatore, [In, MarshalAs(UnmanagedType.BStr)] string DescOpr, [In] short CodOprSegr, [In] float PerOpr);

        /// <summary>
        /// Eleven positional parameters that match SetDepartment one for one: three Currency
        /// prices, then Item and NTassaRep as shorts, a Currency limit, two more shorts, and a BSTR
        /// unit. Adjacent shorts can be swapped without a compiler error, so named arguments are
        /// the dependable way to call it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809482)]
        public virtual extern short opProgReparto([In] short NReparto, [In, MarshalAs(UnmanagedType.BStr)] string DescReparto, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo1, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo2, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo3, [In] short Item, [In] short NTassaRep, [In, MarshalAs(UnmanagedType.Currency)] decimal Limite, [In] short GruppoStampa, [In] short SuperGruppoMerceologico, [In, MarshalAs(UnmanagedType.BStr)] string UMFattura);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809483)]
        public virtual extern short opProgRigaInt([In] short NRigaInt, [In, MarshalAs(UnmanagedType.BStr)] string DescInt);

        /// <summary>
        /// Aliquota is a 4-byte float. Whole rates such as 22 are exact, but fractional rates such
        /// as 0.1 are rounded to the nearest single. SetVatTable has the same layout.
        /// </summary>
        [DispId(1610809484), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opProgTassa([In] short NTassa, [In] float Aliquota);

        [DispId(1610809485), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opProgTicket([In] short NTipoTicket, [In, MarshalAs(UnmanagedType.BStr)] string DescTicket, [In, MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);

        /// <summary>
        /// The rate is a double, unlike the float rates elsewhere. SetForeignCurrency takes the
        /// same three values plus an extra Spare BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809486)]
        public virtual extern short opProgValuta([In] short NValuta, [In, MarshalAs(UnmanagedType.BStr)] string DescValuta, [In] double ValoreValuta);

        [DispId(1610809487), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opProgTipoRigaInt([In] short NumRiga, [In] short TipoStampa);

        /// <summary>
        /// Like every opRead member, this has only [In] parameters and a short return. No out or
        /// ref parameter carries the data read back to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809488)]
        public virtual extern short opReadConf([In] short NumConf);

        [DispId(1610809489), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadCredCC([In] short NCartaCC);

        [DispId(1610809490), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadDataOra();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809491)]
        public virtual extern short opReadFlag([In] short NumFlag);

        /// <summary>
        /// Takes an operator code. By contrast, the other opRead members before it take only the
        /// index of the entry to read.
        /// </summary>
        [DispId(1610809492), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadMatrFisc([In] short CodOpr);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809493)]
        public virtual extern short opReadOpr([In] short NumeroOperatore);

        [DispId(1610809494), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadReparto([In] short NReparto);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809495)]
        public virtual extern short opReadTassa([In] short NTassa);

        [DispId(1610809496), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTicket([In] short NTipoTicket);

        [DispId(1610809497), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadValuta([In] short NValuta);

        [DispId(1610809498), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTipoRigaInt([In] short NumRiga);

        /// <summary>
        /// TipoPrezzo defaults to 1, and CodProd defaults to a string made only of '0' characters.
        /// Eight sibling members share the same pair of defaults. For example, opReparto(1, "X",
        /// 2.50m, 3) sends price type 1, the zero code, and 25000 as the CY price.
        /// </summary>
        [DispId(1610809499), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReparto([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// The percentage is a float, so 10.5 is exact but 10.1 is sent as the nearest
        /// single-precision value. opRepartoPercMinus has the identical shape.
        /// </summary>
        [DispId(1610809500), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opRepartoPercPlus([In] short CodOpr, [In] float PercReparto);

        [DispId(1610809501), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opRepartoPercMinus([In] short CodOpr, [In] float PercReparto);

        /// <summary>
        /// Qta is a whole-number short, capped at 32767. opRepartoQDec takes a float quantity in
        /// the same position instead.
        /// </summary>
        [DispId(1610809502), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opRepartoQInt([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// QtaDec is a float. A quantity like 0.25 is exact, while 0.3 reaches the control as
        /// roughly 0.30000001.
        /// </summary>
        [DispId(1610809503), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opRepartoQDec([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809504)]
        public virtual extern short opRepartoStorno([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        [DispId(1610809505), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opRepartoStornoQDec([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809506)]
        public virtual extern short opRepartoStornoQInt([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809507)]
        public virtual extern short opRepartoReso([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809508)]
        public virtual extern short opRepartoResoQInt([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// Unlike the sibling members, this takes Rep as [In, Out] ref. Callers must pass a
        /// variable (`ref rep`), and whatever value the control leaves there is copied back into
        /// that variable after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809509)]
        public virtual extern short opRepartoResoQDec([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In, Out] ref short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        [DispId(1610809510), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opRiavvioStampaDaFineCarta([In] short CodOpr);

        /// <summary>
        /// NRiga selects which line the BSTR description applies to. It is a short index, separate
        /// from the operator code.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809511)]
        public virtual extern short opRigheAgg([In] short CodOpr, [In] short NRiga, [In, MarshalAs(UnmanagedType.BStr)] string DescRiga);

        [DispId(1610809512), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opRistampaScontr([In] short CodOpr);

        [DispId(1610809513), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opSBloccoTastiera([In] short CodOpr);

        [DispId(1610809514), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opSubTot([In] short CodOpr);

        /// <summary>
        /// The amount travels as Currency. 3m, for instance, becomes CY 30000.
        /// </summary>
        [DispId(1610809515), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opSubTotAbbuono([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// Perc is a float, as in opRepartoPercPlus. opSubTotPercMinus has the identical signature.
        /// </summary>
        [DispId(1610809516), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opSubTotPercPlus([In] short CodOpr, [In] float Perc);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809517)]
        public virtual extern short opSubTotPercMinus([In] short CodOpr, [In] float Perc);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809518)]
        public virtual extern short opTicket([In] short CodOpr, [In] short NTipoTicket, [In, MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809519)]
        public virtual extern short opVoidTot([In] short CodOpr);

        /// <summary>
        /// This member opens a run of report members in Gior and Per variants, mirrored later by
        /// Z-prefixed ones. Those ending in NumeroOperatore or NumeroReparto take that second short
        /// after CodOpr; the rest take CodOpr alone.
        /// </summary>
        [DispId(1610809520), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opXTotFinGior([In] short CodOpr);

        [DispId(1610809521), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opXTotFinPer([In] short CodOpr);

        [DispId(1610809522), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opXTotOprGior([In] short CodOpr, [In] short NumeroOperatore);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809523)]
        public virtual extern short opXTotOprPer([In] short CodOpr, [In] short NumeroOperatore);

        [DispId(1610809524), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opXTotOreGior([In] short CodOpr);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809525)]
        public virtual extern short opXTotOrePer([In] short CodOpr);

        [DispId(1610809526), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opXTotRepGior([In] short CodOpr, [In] short NumeroReparto);

        [DispId(1610809527), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opXTotRepPer([In] short CodOpr, [In] short NumeroReparto);

        /// <summary>
        /// Takes only the operator code. As with the other short-returning members, the meaning of
        /// the returned value is set by the control.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809528)]
        public virtual extern short opZChiusuraFisc([In] short CodOpr);

        [DispId(1610809529), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opZTotFinGior([In] short CodOpr);

        [DispId(1610809530), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opZTotOreGior([In] short CodOpr);

        [DispId(1610809531), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opZTotOprGior([In] short CodOpr, [In] short NumeroOperatore);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809532)]
        public virtual extern short opZTotFinPer([In] short CodOpr);

        [DispId(1610809533), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opZTotOrePer([In] short CodOpr);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809534)]
        public virtual extern short opZTotOprPer([In] short CodOpr, [In] short NumeroOperatore);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809535)]
        public virtual extern short opZFiscMem([In] short CodOpr);

        /// <summary>
        /// Returns nothing, so a failure can surface only as an exception. The runtime turns a
        /// failing HRESULT from the COM call into a COMException.
        /// </summary>
        [DispId(1610809536), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void PortOpen();

        [DispId(1610809537), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void PortClose();

        /// <summary>
        /// The VARIANT_BOOL result becomes a managed bool: 0 maps to false, and any non-zero value
        /// maps to true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809538)]
        public virtual extern bool PortIsOpen();

        /// <summary>
        /// The DispIds jump here. IDispatch identifiers need not be contiguous; they only have to
        /// match the values the control publishes.
        /// </summary>
        [DispId(1610809595), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opContanteEntrate([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809596)]
        public virtual extern short opContanteUscite([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// NContante is the index shared with opProgContanteConDesc, opReadContDesc and
        /// opProgContanteConDescPredefinito. The amount goes as Currency.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809597)]
        public virtual extern short opContanteConDesc([In] short CodOpr, [In] short NContante, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoContante);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809598)]
        public virtual extern short opMsgPromo([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescrMsg);

        /// <summary>
        /// Programs the description for an NContante index. Its pair is opReadContDesc, and
        /// opProgContanteConDescPredefinito sets an amount for the same index.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809599)]
        public virtual extern short opProgContanteConDesc([In] short NContante, [In, MarshalAs(UnmanagedType.BStr)] string DescContante);

        [DispId(1610809600), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opRepartoAbbuono([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAbbuono);

        /// <summary>
        /// Single-parameter shape like most operator-only members.
        /// </summary>
        [DispId(1610809681), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opScontrino([In] short CodOpr);

        [DispId(1610809682), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opContanteRecCredito([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// Same shape as opAssegno, with a different DispId. The Entrate, Uscite and Val variants
        /// that follow add NValuta where a currency index is needed.
        /// </summary>
        [DispId(1610809683), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opAssegnoRecCredito([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809684)]
        public virtual extern short opAssegnoEntrate([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

        [DispId(1610809685), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opAssegnoUscite([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

        [DispId(1610809686), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opAssegnoEntrateVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

        [DispId(1610809687), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opAssegnoUsciteVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

        /// <summary>
        /// ImportoValuta defaults to Currency zero when omitted, as in opContanteVal.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809688)]
        public virtual extern short opAssegnoVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0.0000m);

        /// <summary>
        /// Numero is a 32-bit int, not a short, so values above 32767 pass through. opFattura,
        /// opRicFiscale, PrintInvoice and PrintFiscalDocument also take int numbers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809689)]
        public virtual extern short opNonCalcola([In] short CodOpr, [In] int Numero);

        [DispId(1610809690), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opContanteEntrateVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809691)]
        public virtual extern short opContanteUsciteVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

        /// <summary>
        /// The identifier travels as a BSTR, with no length or format checked on the managed side.
        /// opCodFiscale has the same shape.
        /// </summary>
        [DispId(1610809692), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opPartitaIVA([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string PartitaIVA);

        [DispId(1610809693), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opCodFiscale([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string CodiceFiscale);

        /// <summary>
        /// Same layout as SetInvoiceParameters. The bool crosses as VARIANT_BOOL, so true is sent
        /// as -1 and false as 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809694)]
        public virtual extern short opProgParFatt([In] short NumFatt, [In] short NumRigheTot, [In] short NumRigheInTesta, [In] bool StampaIntestazione, [In, MarshalAs(UnmanagedType.BStr)] string DescEsenzione);

        [DispId(1610809695), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadParFatt();

        [DispId(1610809696), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadContDesc([In] short NContante);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809697)]
        public virtual extern short opXTotPLUGior([In] short CodOpr, [In] short CodPLU);

        [DispId(1610809698), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opXTotPLUPer([In] short CodOpr, [In] short CodPLU);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809699)]
        public virtual extern short opZTotPLUGior([In] short CodOpr, [In] short CodicePLU);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809700)]
        public virtual extern short opZTotPLUPer([In] short CodOpr, [In] short CodicePLU);

        /// <summary>
        /// N1 and N2 give a numeric range as two shorts. PrintFMReportByNumber has the same layout.
        /// </summary>
        [DispId(1610809701), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opZFNumPro([In] short CodOpr, [In] short N1, [In] short N2);

        /// <summary>
        /// Two day, month, year triples, start first, then end. PrintFMReportByDate and
        /// opZSommaSFDate share this order. A full date range is six positional shorts after
        /// CodOpr.
        /// </summary>
        [DispId(1610809702), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opZFDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809703)]
        public virtual extern short opZSommaSFDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

        /// <summary>
        /// Opens a family that takes enumEPS_PERIODO first. Some members add a second short index,
        /// such as a currency, card, ticket, tax or cash-description number, and every member
        /// returns only a short.
        /// </summary>
        [DispId(1610809704), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioReparto([In] enumEPS_PERIODO Periodo, [In] short NReparto);

        [DispId(1610809705), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioResi([In] enumEPS_PERIODO Periodo);

        [DispId(1610809706), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioStorni([In] enumEPS_PERIODO Periodo);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809707)]
        public virtual extern short opReadTotaleFinanziarioCorrezioni([In] enumEPS_PERIODO Periodo);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809708)]
        public virtual extern short opReadTotaleFinanziarioAnnulliScontrino([In] enumEPS_PERIODO Periodo);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809709)]
        public virtual extern short opReadTotaleFinanziarioScontiVal([In] enumEPS_PERIODO Periodo);

        [DispId(1610809710), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioScontiPerc([In] enumEPS_PERIODO Periodo);

        [DispId(1610809711), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioMaggiorazioniPerc([In] enumEPS_PERIODO Periodo);

        [DispId(1610809712), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioRecCreditiContanti([In] enumEPS_PERIODO Periodo);

        [DispId(1610809713), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioEntrateCont([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

        [DispId(1610809714), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioUsciteCont([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809715)]
        public virtual extern short opReadTotaleFinanziarioContantiVal([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

        [DispId(1610809716), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioContanti([In] enumEPS_PERIODO Periodo);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809717)]
        public virtual extern short opReadTotaleFinanziarioRecCreditiAssegni([In] enumEPS_PERIODO Periodo);

        [DispId(1610809718), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioEntrateAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

        [DispId(1610809719), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioUsciteAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809720)]
        public virtual extern short opReadTotaleFinanziarioAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

        [DispId(1610809721), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioCredCC([In] enumEPS_PERIODO Periodo, [In] short NCartaCC);

        [DispId(1610809722), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioTicket([In] enumEPS_PERIODO Periodo, [In] short NTicket);

        [DispId(1610809723), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioTasse([In] enumEPS_PERIODO Periodo, [In] short NTassa);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809724)]
        public virtual extern short opReadTotaleFinanziarioApertureCassetto([In] enumEPS_PERIODO Periodo);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809725)]
        public virtual extern short opReadTotaleFinanziarioFatture([In] enumEPS_PERIODO Periodo);

        [DispId(1610809726), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioRicevute([In] enumEPS_PERIODO Periodo);

        [DispId(1610809727), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioScontriniFiscali([In] enumEPS_PERIODO Periodo);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809728)]
        public virtual extern short opReadTotaleFinanziarioScontriniMemoriaFiscale([In] enumEPS_PERIODO Periodo);

        [DispId(1610809729), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioScontriniNonFiscali([In] enumEPS_PERIODO Periodo);

        [DispId(1610809730), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioContantiConDesc([In] enumEPS_PERIODO Periodo, [In] short NContante);

        /// <summary>
        /// The invoice number is a 32-bit int. PrintInvoice uses the same type, so numbers above
        /// 32767 are representable.
        /// </summary>
        [DispId(1610809811), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opFattura([In] short CodOpr, [In] int NumeroFattura);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809812)]
        public virtual extern short opRicFiscale([In] short CodOpr, [In] int NumeroRicevuta);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809813)]
        public virtual extern short opPromoAgg([In] short CodOpr, [In] short NRigaPromo, [In, MarshalAs(UnmanagedType.BStr)] string DescPromo);

        [DispId(1610809814), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioChiusureGiornaliere([In] enumEPS_PERIODO Periodo);

        [DispId(1610809815), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioFiscaleGiornaliero([In] enumEPS_PERIODO Periodo);

        [DispId(1610809816), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioMaggiorazioniVal([In] enumEPS_PERIODO Periodo);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809817)]
        public virtual extern short opReadNumeroScontrino([In] short CodOpr);

        /// <summary>
        /// TipoBarcode and the BSTR payload are passed through as given. opPrintBarcodeExtended and
        /// PrintBarcode add position, size and HRI shorts.
        /// </summary>
        [DispId(1610809818), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opPrintBarcode([In] short CodOpr, [In] short TipoBarcode, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610809819), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opRepartoValPlus([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ValReparto);

        [DispId(1610809820), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opSubTotValPlus([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ValSubTotPlus);

        /// <summary>
        /// Same layout as PrintRecItem, with the quantity before the description.
        /// opRepartoStornoLight and opRepartoResoLight instead put the description before a float
        /// quantity and end with a short SxDx rather than the enum.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809821)]
        public virtual extern short opRepartoLight([In] short CodOpr, [In] float Qta, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] enumEPS_ALIGNLIGHT Allineamento);

        [DispId(1610809822), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadStato([In] short CodOpr);

        /// <summary>
        /// Passes a file path as a BSTR to the control. The managed side does not check that the
        /// file exists.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809823)]
        public virtual extern short opProgLogoGrafico([In, MarshalAs(UnmanagedType.BStr)] string FullFilePath);

        /// <summary>
        /// One day, month, year triple, then the N1 and N2 shorts. The ReadDGFENumPro counterpart
        /// takes the same values plus a FirstRead flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809824)]
        public virtual extern short opZDGFENumPro([In] short CodOpr, [In] short dd, [In] short MM, [In] short YYYY, [In] short N1, [In] short N2);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809825)]
        public virtual extern short opZDGFEDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

        /// <summary>
        /// FirstRead goes as VARIANT_BOOL. The remaining parameters copy opZDGFENumPro in the same
        /// order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809826)]
        public virtual extern short opReadDGFENumPro([In] short CodOpr, [In] short dd, [In] short MM, [In] short YYYY, [In] short N1, [In] short N2, [In] bool FirstRead);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809827)]
        public virtual extern short opReadDGFEDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);

        /// <summary>
        /// LenCommands is a 32-bit int and Extra a BSTR. Nothing on the managed side relates the
        /// length to the string's actual length.
        /// </summary>
        [DispId(1610809917), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opActivateESCPOSCommand([In] short CodOpr, [In] int LenCommands, [In] bool NotUsed, [In, MarshalAs(UnmanagedType.BStr)] string Extra);

        /// <summary>
        /// Alignment here is a plain short, SxDx. PrintRecTotal takes the same values but uses
        /// enumEPS_ALIGNLIGHT in the last slot, so integers accepted here need a cast there.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809918)]
        public virtual extern short opPaymentLight([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescPayment, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo, [In] enumPAYMENT_TYPE TypePayment, [In] short Index, [In] short SxDx);

        [DispId(1610809919), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opHeaderAggiuntivo([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescHeader);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809920)]
        public virtual extern short opReadGranTotale();

        /// <summary>
        /// Parallels PrintRecAdjustment in layout, but its final argument is a short where that
        /// member uses the enum.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809921)]
        public virtual extern short opValMinusLight([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string Desc, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo, [In] short TypeMinus, [In] short Rep, [In] short SxDx);

        [DispId(1610809922), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opRepartoStornoLight([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short SxDx);

        [DispId(1610809923), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opRepartoResoLight([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short SxDx);

        /// <summary>
        /// Ten parameters, matching PrintBarcode exactly, including the parameter named Lenght. The
        /// barcode type comes just before the BSTR payload, not near the front as in
        /// opPrintBarcode.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809924)]
        public virtual extern short opPrintBarcodeExtended([In] short CodOpr, [In] short Position, [In] short Width, [In] short Lenght, [In] short HRI, [In] short HRIF, [In, MarshalAs(UnmanagedType.BStr)] string Extra1, [In, MarshalAs(UnmanagedType.BStr)] string Extra2, [In] short TypeBarcode, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610809925), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadDGFEState([In] short CodOpr);

        [DispId(1610809926), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opDGFEFormat([In] short CodOpr);

        /// <summary>
        /// This and the next five members all begin with the RandomNumber and Keyword shorts
        /// instead of an operator code. opTPrintTicket adds a print type, a font and a BSTR row.
        /// </summary>
        [DispId(1610809927), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opTActiveTicketMode([In] short RandomNumber, [In] short Keyword);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809928)]
        public virtual extern short opTOpenTicket([In] short RandomNumber, [In] short Keyword);

        [DispId(1610809929), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opTPrintTicket([In] short RandomNumber, [In] short Keyword, [In] short TypePrint, [In] short FontRow, [In, MarshalAs(UnmanagedType.BStr)] string RowToPrint);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809930)]
        public virtual extern short opTCloseTicket([In] short RandomNumber, [In] short Keyword);

        [DispId(1610809931), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opTCancelTicket([In] short RandomNumber, [In] short Keyword);

        [DispId(1610809932), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opTDeactiveTicketMode([In] short RandomNumber, [In] short Keyword);

        /// <summary>
        /// Extra defaults to an empty string when omitted from C#. PrintRecText has the same layout
        /// and default.
        /// </summary>
        [DispId(1610810011), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opAddRowDesc([In] short CodOpr, [In] short TipoRiga, [In] short NumRiga, [In] short PrintFont, [In, MarshalAs(UnmanagedType.BStr)] string RowDesc, [In, MarshalAs(UnmanagedType.BStr)] string Extra = "");

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810012)]
        public virtual extern short opReadRigaInt([In] short NRigaInt);

        /// <summary>
        /// Forwards one BSTR to the control and returns a short.
        /// </summary>
        [DispId(1610810013), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short OutputStr([In, MarshalAs(UnmanagedType.BStr)] string OutputSt);

        /// <summary>
        /// Same shape as BeginFiscalReceipt. opChiudiScontrinoFiscale mirrors CloseFiscalReceipt in
        /// the same way.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810130)]
        public virtual extern short opApriScontrinoFiscale([In] short CodOpr);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810131)]
        public virtual extern short opStampaVisSubtotale([In] short CodOpr, [In] enumTipoStampaVisSubTotale TipoRichiesta, [In, MarshalAs(UnmanagedType.BStr)] string SpareWord);

        /// <summary>
        /// Same layout as SetPLU: a code, a BSTR description, three Currency prices, a department
        /// short and a BSTR barcode.
        /// </summary>
        [DispId(1610810132), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opProgPLUTable([In] short CodPLU, [In, MarshalAs(UnmanagedType.BStr)] string DescPLU, [In, MarshalAs(UnmanagedType.Currency)] decimal Price1, [In, MarshalAs(UnmanagedType.Currency)] decimal Price2, [In, MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short NRep, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610810133), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opProgDirectPLUKey([In] short NKey, [In] short CodPLU);

        [DispId(1610810134), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opProgPS2Key([In] short PS2Key, [In] short PS2Function);

        /// <summary>
        /// Nine positional parameters. The promotion type is an enum, and the Currency price sits
        /// between two BSTRs and three shorts. DummyBytes is passed through as a BSTR like the
        /// others.
        /// </summary>
        [DispId(1610810135), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opProgSalesPromotionTable([In] short NumPromotion, [In] enumEPS_PROMO_TYPE TypePromotion, [In] short CodTastiera, [In, MarshalAs(UnmanagedType.BStr)] string BarCode, [In, MarshalAs(UnmanagedType.BStr)] string DescrPromo, [In, MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short NRep, [In] short CodPLU, [In, MarshalAs(UnmanagedType.BStr)] string DummyBytes);

        [DispId(1610810136), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadPLUTable([In] short CodPLU);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810137)]
        public virtual extern short opReadDirectPLUKey([In] short NKey);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810138)]
        public virtual extern short opReadPS2Key([In] short PS2Key);

        [DispId(1610810139), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opResetTotItemAmountPLU([In] short CodPLU);

        [DispId(1610810140), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadSalesPromotionTable([In] short NumPromotion);

        /// <summary>
        /// Takes the type before the number, whereas opReadSalesPromotionTable takes only the
        /// number. Mixing up the two orders does not compile, because the first parameter is an
        /// enum.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810141)]
        public virtual extern short opResetSalesPromotionTableAmount([In] enumEPS_PROMO_TYPE TypePromotion, [In] short NumPromotion);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810142)]
        public virtual extern short opReadSalesPromotionTableAmount([In] enumEPS_PROMO_TYPE TypePromotion, [In] short NumPromotion);

        [DispId(1610810143), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotItemAmountPLU([In] short CodPLU);

        /// <summary>
        /// Returns a 32-bit int rather than a short, as does SocketClose.
        /// </summary>
        [DispId(1610810144), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int SocketOpen();

        [DispId(1610810145), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int SocketClose();

        /// <summary>
        /// handleSocket is [In, Out] by ref. Callers pass a variable whose value the control may
        /// overwrite, while the bool result comes back from VARIANT_BOOL.
        /// </summary>
        [DispId(1610810233), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool SocketIsOpen([In, Out] ref int handleSocket);

        [DispId(1610810322), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadTotaleFinanziarioNoteDiCredito([In] enumEPS_PERIODO Periodo);

        /// <summary>
        /// Two BSTR-free shorts are absent here; besides the operator code, the serial number goes
        /// as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810414)]
        public virtual extern short opProgMatricolaFiscale([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string MatricolaFiscale);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810415)]
        public virtual extern short opResetPrinter([In] short CodOpr);

        [DispId(1610810416), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadGranTotaleNdc();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810417)]
        public virtual extern short opTestPrinter([In] short CodOpr);

        /// <summary>
        /// Pairs a Currency amount with the same NContante index used by opContanteConDesc.
        /// opReadContanteConDescrizionePredefinito reads it back by that index.
        /// </summary>
        [DispId(1610810510), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opProgContanteConDescPredefinito([In] short NContante, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);

        [DispId(1610810511), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadContanteConDescrizionePredefinito([In] short NContante);

        /// <summary>
        /// Day, month, year as three shorts, the same order as opProgDataOra.
        /// </summary>
        [DispId(1610810607), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opProgDatePeriodicalCheck([In] short Giorno, [In] short Mese, [In] short Anno);

        [DispId(1610810608), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadDatePeriodicalCheck();

        /// <summary>
        /// Puts enumTipologiaScontrinoDGFE before the two date triples. opReadDGFEDate2 uses the
        /// same order plus a trailing FirstRead.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810609)]
        public virtual extern short opZDGFEDate2([In] short CodOpr, [In] enumTipologiaScontrinoDGFE TipologiaScontrino, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810610)]
        public virtual extern short opReadDGFEDate2([In] short CodOpr, [In] enumTipologiaScontrinoDGFE TipologiaScontrino, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);

        /// <summary>
        /// The start address travels as a BSTR, not a number, and the count as a short. At most
        /// 32767 bytes can be requested per call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810744)]
        public virtual extern short opMemoryDump([In] enum_EPS_MEMORY_DUMP MemoryType, [In, MarshalAs(UnmanagedType.BStr)] string InitAddress, [In] short BytesToRead);

        [DispId(1610810745), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opChiudiScontrinoFiscale([In] short CodOpr);

        /// <summary>
        /// Begin, print-total and end members share OperatorCode and a trailing Spare BSTR. The end
        /// member adds a Confirmed flag sent as VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810746)]
        public virtual extern short opBeginFiscalDocument([In] short OperatorCode, [In, MarshalAs(UnmanagedType.Currency)] decimal TotalAmount, [In] short InvoiceType, [In, MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1610810747), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opPrintTotalAmountFiscalDocument([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Spare);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810748)]
        public virtual extern short opEndFiscalDocument([In] short OperatorCode, [In] bool Confirmed, [In, MarshalAs(UnmanagedType.BStr)] string Spare);

        /// <summary>
        /// Same layout as opProgParFatt.
        /// </summary>
        [DispId(1610810749), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short SetInvoiceParameters([In] short InvoiceNumber, [In] short TotalNumberOfLines, [In] short TotalNumberOfHeaderLines, [In] bool PrintHeader, [In, MarshalAs(UnmanagedType.BStr)] string TaxExemptionDescription);

        /// <summary>
        /// Two VARIANT_BOOL flags follow the three number shorts, so argument order decides which
        /// flag is which.
        /// </summary>
        [DispId(1610810750), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short SetFiscalDocParameters([In] short FiscalDocumentNumber, [In] short TotalNumberOfLines, [In] short TotalNumberOfHeaderLines, [In] bool PrintHeader, [In] bool DefaultPrintInvoiceOrFiscalDoc);

        /// <summary>
        /// Two Currency values separated by a VatIndex short, with two Spare BSTRs at the end.
        /// Swapping OperationAmount and VatAmount compiles silently.
        /// </summary>
        [DispId(1610810751), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short SetInvoiceManagement([In] short OperatorCode, [In] short InvoiceType, [In] short OperationType, [In, MarshalAs(UnmanagedType.Currency)] decimal OperationAmount, [In] short VatIndex, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount, [In, MarshalAs(UnmanagedType.BStr)] string Spare1, [In, MarshalAs(UnmanagedType.BStr)] string Spare2);

        /// <summary>
        /// Seventeen parameters: six pairs of Currency amounts, where the first pair is named
        /// Amount1 and the rest GrosAmountN, each followed by its VAT. An adjustment amount, its
        /// type and a Spare BSTR come after the pairs. All twelve amounts share one type, so a
        /// shifted argument still compiles.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810752)]
        public virtual extern short FiscalDocumentRecord([In] short OperatorCode, [In] short InvoiceType, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount1, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount1, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount2, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount2, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount3, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount3, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount4, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount4, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount5, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount5, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount6, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount6, [In, MarshalAs(UnmanagedType.Currency)] decimal AdjustmentAmount, [In] short AdjustmentType, [In, MarshalAs(UnmanagedType.BStr)] string Spare);

        /// <summary>
        /// Setter for the trailer line that GetInvoiceTrailerLine reads by the same index.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810753)]
        public virtual extern short SetInvoiceTrailerLine([In] short TrailerLineNumber, [In, MarshalAs(UnmanagedType.BStr)] string TrailerLineDescription);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810754)]
        public virtual extern short GetInvoiceTrailerLine([In] short TrailerLineNumber);

        /// <summary>
        /// ResetCounter defaults to false when omitted from C#, which sends VARIANT_BOOL 0.
        /// </summary>
        [DispId(1610810755), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short opReadMaintenanceCounter([In] enum_EPS_MAINTENANCE_COUNTER CounterType, [In] bool ResetCounter = false);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810756)]
        public virtual extern short GetInvoiceParameters();

        [DispId(1610810757), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short GetFiscalDocParameters();

        /// <summary>
        /// The invoice number is an int, the same as in opFattura.
        /// </summary>
        [DispId(1610810758), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short PrintInvoice([In] short CodOpr, [In] int InvoiceNumber);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810759)]
        public virtual extern short PrintFiscalDocument([In] short CodOpr, [In] int FiscalDocumentNumber);

        /// <summary>
        /// Same single-parameter shape as opApriScontrinoFiscale.
        /// </summary>
        [DispId(1610810760), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short BeginFiscalReceipt([In] short OperatorCode);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810761)]
        public virtual extern short CloseFiscalReceipt([In] short OperatorCode);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810762)]
        public virtual extern short PrintRecVoid([In] short OperatorCode);

        /// <summary>
        /// Matches opRepartoLight in order and types. The float quantity precedes the BSTR
        /// description.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810763)]
        public virtual extern short PrintRecItem([In] short OperatorCode, [In] float Quantity, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// Unlike PrintRecItem, the description precedes the quantity here. PrintRecVoidItem
        /// follows this order too.
        /// </summary>
        [DispId(1610810764), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short PrintRecRefund([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In] float Quantity, [In, MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810765)]
        public virtual extern short PrintRecVoidItem([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In] float Quantity, [In, MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// Marked hidden in the type library, so object browsers do not list it. PrintRecAdjustment
        /// has the identical parameter list under another DispId.
        /// </summary>
        [DispId(1610810766), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern short PrintRecAjustment([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short TypeMinus, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// The payment type is enumPAYMENT_TYPE, and the Index short follows it, as in
        /// opPaymentLight.
        /// </summary>
        [DispId(1610810767), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short PrintRecTotal([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] enumPAYMENT_TYPE TypePayment, [In] short Index, [In] enumEPS_ALIGNLIGHT TextAlignment);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810768)]
        public virtual extern short PrintRecSubtotal([In] short OperatorCode, [In] enumTipoStampaVisSubTotale TypePrint, [In, MarshalAs(UnmanagedType.BStr)] string SpareWord);

        /// <summary>
        /// Same layout and default for Extra as opAddRowDesc.
        /// </summary>
        [DispId(1610810769), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short PrintRecText([In] short OperatorCode, [In] short RowType, [In] short RowIndex, [In] short RowFont, [In, MarshalAs(UnmanagedType.BStr)] string RowText, [In, MarshalAs(UnmanagedType.BStr)] string Extra = "");

        [DispId(1610810770), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short GetFiscalReceiptNumber([In] short OperatorCode);

        [DispId(1610810771), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short BeginNoFiscalReceipt([In] short OperatorCode);

        [DispId(1610810772), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short PrintRecNormal([In] short OperatorCode, [In] short Font, [In, MarshalAs(UnmanagedType.BStr)] string Text);

        /// <summary>
        /// Returns a VARIANT as object, the same as opEndSNoFisc, so its runtime type must be
        /// tested before casting.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810773)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object EndNoFiscalReceipt([In] short OperatorCode);

        [DispId(1610810774), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short PrintBarcode([In] short OperatorCode, [In] short Position, [In] short Width, [In] short Lenght, [In] short HRI, [In] short HRIF, [In, MarshalAs(UnmanagedType.BStr)] string Extra1, [In, MarshalAs(UnmanagedType.BStr)] string Extra2, [In] short BarcodeType, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610810775), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short PrinterStatus([In] short OperatorCode);

        [DispId(1610810776), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short PrinterReset([In] short OperatorCode);

        /// <summary>
        /// DisplayType and CursorPosition default to 0, matching opMsgVisoreCortesia.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810777)]
        public virtual extern short DisplayText([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Text, [In] short DisplayType = 0, [In] short CursorPosition = 0);

        [DispId(1610810778), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short EJStatus([In] short OperatorCode);

        /// <summary>
        /// Two enums, then two day, month, year triples, then FirstRead. The enum order, request
        /// type before receipt type, is fixed by position.
        /// </summary>
        [DispId(1610810779), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short Get_PrintEJData([In] short OperatorCode, [In] enumTipologiaRichiestaDGFE OperationType, [In] enumTipologiaScontrinoDGFE ReceiptType, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);

        [DispId(1610810780), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short EJFormat([In] short OperatorCode);

        [DispId(1610810781), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short OpenDrawer([In] short OperatorCode);

        [DispId(1610810782), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short DisableKeyboard([In] short OperatorCode);

        [DispId(1610810783), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short EnableKeyboard([In] short OperatorCode);

        /// <summary>
        /// Number defaults to 0 when omitted. GetHistoricData has the same signature.
        /// </summary>
        [DispId(1610810784), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short GetDailyData([In] short Index, [In] short Number = 0);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810785)]
        public virtual extern short GetHistoricData([In] short Index, [In] short Number = 0);

        /// <summary>
        /// Takes no parameters, like opReadGranTotale and opReadGranTotaleNdc.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810786)]
        public virtual extern short ReadGranTotal();

        [DispId(1610810787), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short PrintZReport([In] short OperatorCode);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810788)]
        public virtual extern short PrintZReport_FinancialData([In] short OperatorCode);

        /// <summary>
        /// Same layout as opZFNumPro.
        /// </summary>
        [DispId(1610810789), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short PrintFMReportByNumber([In] short OperatorCode, [In] short N1, [In] short N2);

        [DispId(1610810790), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short PrintFMReportByDate([In] short OperatorCode, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

        /// <summary>
        /// Same layout as opZSommaSFDate.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810791)]
        public virtual extern short PrintFMReportSummingByDate([In] short OperatorCode, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810792)]
        public virtual extern short PrintFMReportAll([In] short OperatorCode);

        /// <summary>
        /// Setter paired with GetHeaderLine through the same RowIndex. SetHeaderFont and
        /// GetHeaderFont use a matching index.
        /// </summary>
        [DispId(1610810793), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short SetHeaderLine([In] short RowIndex, [In, MarshalAs(UnmanagedType.BStr)] string RowText);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810794)]
        public virtual extern short GetHeaderLine([In] short RowIndex);

        /// <summary>
        /// Two BSTRs follow the operator code. SetFiscalSerialNumber takes four BSTRs in the same
        /// manner.
        /// </summary>
        [DispId(1610810795), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short SetFiscalManufacturingSerialNumber([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string SerialNumber, [In, MarshalAs(UnmanagedType.BStr)] string PrinterModel);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810796)]
        public virtual extern short GetFiscalManufacturingSerialNumber([In] short OperatorCode);

        [DispId(1610810797), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short SetFiscalSerialNumber([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string FiscalSerialNumber, [In, MarshalAs(UnmanagedType.BStr)] string PrinterModel, [In, MarshalAs(UnmanagedType.BStr)] string AreaID, [In, MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1610810798), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short GetFiscalSerialNumber([In] short OperatorCode);

        /// <summary>
        /// The report kind is enum_EPS_REPORT. The remaining selectors are shorts plus a Spare BSTR
        /// and FirstRead.
        /// </summary>
        [DispId(1610810799), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short Get_PrintReport([In] short OperatorCode, [In] enum_EPS_REPORT OperationType, [In] short ReportType, [In] short DataIndex, [In, MarshalAs(UnmanagedType.BStr)] string Spare, [In] bool FirstRead);

        /// <summary>
        /// Thirteen parameters. Date triples for start and end, then start and end Z-report
        /// numbers, then FirstRead. AccessDataMode sits before the dates.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810800)]
        public virtual extern short Get_PrintFMReport([In] short OperatorCode, [In] enum_EPS_FM_REPORT OperationType, [In] short ReportAmountType, [In] short AccessDataMode, [In] short DDStart, [In] short MMStart, [In] short YYYYStart, [In] short DDEnd, [In] short MMEnd, [In] short YYYYEnd, [In] short ZRepStart, [In] short ZRepEnd, [In] bool FirstRead);

        /// <summary>
        /// Twenty-one parameters. After the three selectors come start and end date triples,
        /// Z-report numbers, ticket numbers, then hour, minute, second triples, and finally
        /// FirstRead. Every range value is a short.
        /// </summary>
        [DispId(1610810801), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short Get_PrintEJReport([In] short OperatorCode, [In] enum_EPS_DGFE_REPORT OperationType, [In] short DocumentType, [In] short AccessDataMode, [In] short DDStart, [In] short MMStart, [In] short YYYYStart, [In] short DDEnd, [In] short MMEnd, [In] short YYYYEnd, [In] short ZRepStart, [In] short ZRepEnd, [In] short TicketStart, [In] short TicketEnd, [In] short TimeHHStart, [In] short TimeMMStart, [In] short TimeSSStart, [In] short TimeHHEnd, [In] short TimeMMEnd, [In] short TimeSSEnd, [In] bool FirstRead);

        /// <summary>
        /// Same day, month, year, hour, minute order as opProgDataOra.
        /// </summary>
        [DispId(1610810802), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short SetDate([In] short dd, [In] short MM, [In] short YYYY, [In] short HHour, [In] short MMinute);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810803)]
        public virtual extern short GetDate();

        /// <summary>
        /// Same eleven-parameter layout as opProgReparto.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810804)]
        public virtual extern short SetDepartment([In] short DepartmentCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Price1, [In, MarshalAs(UnmanagedType.Currency)] decimal Price2, [In, MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short SingleItem, [In] short VatCode, [In, MarshalAs(UnmanagedType.Currency)] decimal PriceLimit, [In] short PrintoutGroup, [In] short GoodsTypologyCollection, [In, MarshalAs(UnmanagedType.BStr)] string MeasureUnit);

        [DispId(1610810805), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short GetDepartment([In] short DepartmentCode);

        [DispId(1610810806), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short SetPLU([In] short PLUCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Price1, [In, MarshalAs(UnmanagedType.Currency)] decimal Price2, [In, MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short Department, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810807)]
        public virtual extern short GetPLU([In] short PLUCode);

        /// <summary>
        /// Same layout as opProgTassa, with a float rate.
        /// </summary>
        [DispId(1610810808), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short SetVatTable([In] short VatCode, [In] float VatValue);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810809)]
        public virtual extern short GetVatTable([In] short VatCode);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810810)]
        public virtual extern short SetFlags([In] short FlagIdx, [In] short FlagValue);

        [DispId(1610810811), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short GetFlags([In] short FlagIdx);

        [DispId(1610810812), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short SetConfigurazion([In] short ConfIdx, [In] short ConfValue);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810813)]
        public virtual extern short GetConfigurazion([In] short ConfIdx);

        [DispId(1610810814), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short SetHeaderFont([In] short HeaderRowIndex, [In] short HeaderRowFont);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810815)]
        public virtual extern short GetHeaderFont([In] short HeaderRowIndex);

        /// <summary>
        /// Alignment here is enum_EPS_DISPLAY_ALIGNMENT, a different enum from enumEPS_ALIGNLIGHT.
        /// Values cannot be passed between the two without a cast.
        /// </summary>
        [DispId(1610810816), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short PrintRecAdjustmentVoid([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short AdjustmentVoidType, [In] short DepartmentCode, [In] enum_EPS_DISPLAY_ALIGNMENT Alignment);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810817)]
        public virtual extern short PrintRecTotalVoid([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] enumPAYMENT_TYPE PaymentType, [In] short PaymentIndex, [In] enum_EPS_DISPLAY_ALIGNMENT Alignment);

        /// <summary>
        /// Non-hidden twin of PrintRecAjustment, with identical parameters and a separate DispId.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610810929)]
        public virtual extern short PrintRecAdjustment([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short TypeMinus, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

        [DispId(1610810930), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short GetForeignCurrency([In] short CurrencyCode);

        /// <summary>
        /// Adds a Spare BSTR to the opProgValuta layout. The rate is a double.
        /// </summary>
        [DispId(1610810931), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short SetForeignCurrency([In] short CurrencyCode, [In, MarshalAs(UnmanagedType.BStr)] string CurrencyDescription, [In] double CurrencyChangeRate, [In, MarshalAs(UnmanagedType.BStr)] string Spare);
    }
}
