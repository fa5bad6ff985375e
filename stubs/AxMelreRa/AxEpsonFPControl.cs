// Stand-in for the ActiveX host wrapper AxMelreRa.AxEpsonFPControl of the Epson fiscal-printer control (026 MelreRa),
// which can't run here (a licensed Windows OCX; Mono has no ActiveX). A plain managed control with the members that
// 021 Printers calls: it keeps the printer's state (open port, open document, totals, clock, counters) and writes every
// receipt, payment, void, report and non-fiscal document it is given to a journal file, which is also its electronic
// journal (DGFE) for the read and reprint calls.
// Journal: <EV_EPSON_JOURNAL_DIR or the temp folder>/EpsonFPControl_COM<port>.journal, one printed line per record:
// "yyyy-MM-dd HH:mm:ss|K|n|text", K = F fiscal document (n = its SF. number), Z daily close, N non-fiscal (n = SNF.).
// PaperEnd and OCXBusy can be set to put the device in those states.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using MelreRa;

namespace AxMelreRa
{
    public delegate void __EpsonFPControl_FPErrorEventHandler(object sender, __EpsonFPControl_FPErrorEvent e);

    public class __EpsonFPControl_FPErrorEvent
    {
        public short errorLevel;
        public int errorCode;

        public __EpsonFPControl_FPErrorEvent(short errorLevel, int errorCode)
        {
            this.errorLevel = errorLevel;
            this.errorCode = errorCode;
        }
    }

    public class AxEpsonFPControl : Control, ISupportInitialize
    {
        private const int WIDTH = 40;
        private const short OK = 0, PORTCLOSE = 2, EUROLOCK = 5, OCXBUSY = 9, EERR = -1;
        // printer error codes (LastEERR) as the drivers decode them
        private const short ERR_OFFLINE = 3, ERR_DATETIME = 9, ERR_SEQUENCE = 11, ERR_NODATA = 12, ERR_CLOSE_RECEIPT = 23;
        private static readonly CultureInfo It = CultureInfo.GetCultureInfo("it-IT");

        public event __EpsonFPControl_FPErrorEventHandler FPError;

        public AxHost.State OcxState { get; set; }
        public enumEPS_COMM_MODALITY COMM_Modality { get; set; }
        public short COMPort { get; set; }
        public string Settings { get; set; } = "9600,n,8,1";
        public enumEPS_EUROSETTINGS EuroSettings { get; set; }
        public bool OCXBusy { get; set; }
        public bool PaperEnd { get; set; }
        public string DisplayText { get; private set; } = "";

        public short LastAA { get; private set; }
        public short LastMM { get; private set; }
        public short LastGG { get; private set; }
        public short LastHH { get; private set; }
        public short LastMin { get; private set; }
        public string LastDGFE { get; private set; } = "";
        public short LastOPCode { get; private set; }
        public short LastEERR { get; private set; }
        public int LastNumSF { get; private set; }
        public int LastMatrFisc { get; private set; }
        public float LastAliquota { get; private set; }
        public string LastDescReparto { get; private set; } = "";
        public short LastNTassaRep { get; private set; }
        public bool LastTotAC { get; private set; }

        private bool lPortOpen;
        private string cJournal;
        // '1' nothing open, '0' receipt open, '3' payment in progress, '2' non-fiscal open, '8' fiscal document open
        private char cDoc = '1';
        private int nDocNumber;
        private decimal nTotal, nPaid;
        private TimeSpan oClockOffset = TimeSpan.Zero;
        private readonly Dictionary<short, short> oFlags = new Dictionary<short, short>();
        // the ticket table (opProgTicket); ticket 1 is the free-amount ticket payment as the printer is installed, which
        // the drivers pay ticket and prepaid-card payments with (opTicket 1) without programming it
        private readonly Dictionary<short, KeyValuePair<string, decimal>> oTickets = new Dictionary<short, KeyValuePair<string, decimal>> { { 1, new KeyValuePair<string, decimal>("TICKET", 0) } };
        /// <summary>
        /// These are fixed VAT rates for tax codes 1 to 5 (index NTassa - 1). opReadTassa answers
        /// from this table rather than from rates programmed in a printer, and opProgFlag or any
        /// other call never changes it.
        /// </summary>
        private static readonly float[] Aliquote = { 22f, 10f, 4f, 5f, 0f };
        private string cReadKey;
        private List<string[]> oRead = new List<string[]>();
        private int nReadPos;

        public void BeginInit() { }
        public void EndInit() { }

        private DateTime Clock { get { return DateTime.Now + oClockOffset; } }

        #region port

        public void PortOpen()
        {
            if (COMPort < 1)
                return;
            cJournal = Path.Combine(Environment.GetEnvironmentVariable("EV_EPSON_JOURNAL_DIR") ?? Path.GetTempPath(), "EpsonFPControl_COM" + COMPort + ".journal");
            Directory.CreateDirectory(Path.GetDirectoryName(cJournal));
            // The fiscal serial number is fixed at 99000000 plus the port number and is set only
            // here, when the port opens. A real printer reports the serial it was registered with.
            LastMatrFisc = 99000000 + COMPort;
            lPortOpen = true;
        }

        public void PortClose() { lPortOpen = false; }

        public bool PortIsOpen() { return lPortOpen; }

        protected override void Dispose(bool disposing)
        {
            lPortOpen = false;
            base.Dispose(disposing);
        }

        #endregion

        #region journal

        private List<string[]> Journal()
        {
            if (!File.Exists(cJournal))
                return new List<string[]>();
            // Read shared for writing: another instance on the same port (the till's and the wallet's) may be appending,
            // and under Mono a plain read (File.ReadAllLines) refuses its appends meanwhile.
            List<string> cLines = new List<string>();
            using (StreamReader oReader = new StreamReader(new FileStream(cJournal, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)))
            {
                string cLine;
                while ((cLine = oReader.ReadLine()) != null)
                    cLines.Add(cLine);
            }
            return cLines.Select(l => l.Split(new[] { '|' }, 4)).Where(r => r.Length == 4).ToList();
        }

        private static DateTime When(string[] r) { return DateTime.ParseExact(r[0], "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture); }

        /// <summary>Records after the last daily close (Z).</summary>
        private List<string[]> SinceLastZ()
        {
            List<string[]> oAll = Journal();
            int nLastZ = oAll.FindLastIndex(r => r[1] == "Z");
            return oAll.Skip(nLastZ + 1).ToList();
        }

        private int LastNumber(string cKind)
        {
            return SinceLastZ().Where(r => r[1] == cKind).Select(r => int.Parse(r[2])).DefaultIfEmpty(0).Max();
        }

        private void Print(string cKind, int nNumber, params string[] cLines)
        {
            string cWhen = Clock.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            File.AppendAllLines(cJournal, cLines.Select(l => cWhen + "|" + cKind + "|" + nNumber + "|" + l.PadRight(WIDTH)));
        }

        private static string Row(string cText, decimal nAmount)
        {
            return Row(cText, nAmount.ToString("#,##0.00", It));
        }

        private static string Row(string cText, string cAmount)
        {
            cText = cText ?? "";
            if (cText.Length > WIDTH - cAmount.Length - 1)
                cText = cText.Substring(0, WIDTH - cAmount.Length - 1);
            return cText.PadRight(WIDTH - cAmount.Length) + cAmount;
        }

        private string SealLine(string cSeal, int nNumber)
        {
            string cNumber = nNumber.ToString().PadLeft(6);
            return Clock.ToString("dd-MM-yy HH:mm", CultureInfo.InvariantCulture).PadRight(WIDTH - cSeal.Length - cNumber.Length) + cSeal + cNumber;
        }

        #endregion

        #region result codes

        /// <summary>Common checks of a command: busy, port, euro mode, paper (for printing commands).</summary>
        private short Check(bool lPrints, bool lAmounts)
        {
            if (OCXBusy)
                return OCXBUSY;
            if (!lPortOpen)
                return PORTCLOSE;
            if (lAmounts && EuroSettings != enumEPS_EUROSETTINGS.EPS_EUROSETTINGS_EURO)
                return EUROLOCK;
            if (lPrints && PaperEnd)
                return Fail(ERR_OFFLINE);
            return OK;
        }

        private short Fail(short nError)
        {
            LastEERR = nError;
            if (FPError != null)
                FPError(this, new __EpsonFPControl_FPErrorEvent(EERR, nError));
            return EERR;
        }

        #endregion

        #region status and settings

        public short opReadStato(short CodOpr)
        {
            short n = Check(false, false);
            if (n == OK)
                LastState = (PaperEnd ? "3" : "0") + "00" + cDoc + "0";
            return n;
        }

        public string LastState { get; private set; } = "";

        public short opResetPrinter(short CodOpr)
        {
            short n = Check(false, false);
            if (n != OK)
                return n;
            if (cDoc == '0' || cDoc == '3' || cDoc == '8')
                return opVoidTot(CodOpr);
            if (cDoc == '2')
                opEndSNoFisc(CodOpr);
            return OK;
        }

        public short opProgFlag(short NumFlag, short Flag)
        {
            short n = Check(false, false);
            if (n == OK)
                oFlags[NumFlag] = Flag;
            return n;
        }

        public short opProgDataOra(short Giorno, short Mese, short Anno, short Ore, short Minuti)
        {
            short n = Check(false, false);
            if (n != OK)
                return n;
            if (cDoc != '1')
                return Fail(ERR_SEQUENCE);
            try
            {
                // No device clock is set. Only an offset from the PC clock is kept, in this
                // instance and in memory, with the seconds taken from now. Another instance on the
                // same port, or a new one after a restart, sees the PC's time again, whereas a
                // printer keeps the time it was given.
                oClockOffset = new DateTime(Anno, Mese, Giorno, Ore, Minuti, DateTime.Now.Second) - DateTime.Now;
            }
            catch (ArgumentOutOfRangeException)
            {
                return Fail(ERR_DATETIME);
            }
            return OK;
        }

        public short opReadDataOra()
        {
            short n = Check(false, false);
            if (n == OK)
                SetLastDate(Clock);
            return n;
        }

        private void SetLastDate(DateTime d)
        {
            LastGG = (short)d.Day;
            LastMM = (short)d.Month;
            LastAA = (short)(d.Year % 100);
            LastHH = (short)d.Hour;
            LastMin = (short)d.Minute;
        }

        /// <summary>
        /// Only the common checks run here, so LastMatrFisc keeps the value PortOpen gave it.
        /// </summary>
        public short opReadMatrFisc(short CodOpr) { return Check(false, false); }

        public short opReadNumeroScontrino(short CodOpr)
        {
            short n = Check(false, false);
            if (n == OK)
            {
                LastTotAC = cDoc == '0' || cDoc == '3' || cDoc == '8';
                LastNumSF = LastTotAC ? nDocNumber : LastNumber("F");
            }
            return n;
        }

        public short opReadReparto(short NReparto)
        {
            short n = Check(false, false);
            if (n == OK)
            {
                // The department data is made up rather than read from programmed departments. The
                // description is REPARTO plus the number. The tax code is the department number
                // when that is 1 to 5, otherwise 1; for example, department 7 gives tax code 1.
                LastDescReparto = "REPARTO " + NReparto;
                LastNTassaRep = (short)(NReparto >= 1 && NReparto <= Aliquote.Length ? NReparto : 1);
            }
            return n;
        }

        public short opReadTassa(short NTassa)
        {
            short n = Check(false, false);
            if (n != OK)
                return n;
            if (NTassa < 1 || NTassa > Aliquote.Length)
                return Fail(ERR_NODATA);
            LastAliquota = Aliquote[NTassa - 1];
            return OK;
        }

        public short opMsgVisoreCortesia(short CodOpr, string Descr, short NumVisore = 0, short Cursore = 0)
        {
            short n = Check(false, false);
            if (n == OK)
                DisplayText = Descr;
            return n;
        }

        /// <summary>
        /// No drawer is driven. The call returns only the result of the common checks.
        /// </summary>
        public short opApriCassetto(short CodOpr) { return Check(false, false); }

        public short opProgTicket(short NTipoTicket, string DescTicket, decimal ValoreTicket)
        {
            short n = Check(false, true);
            if (n == OK)
                oTickets[NTipoTicket] = new KeyValuePair<string, decimal>(DescTicket, ValoreTicket);
            return n;
        }

        #endregion

        #region fiscal receipt and document

        private bool InFiscal { get { return cDoc == '0' || cDoc == '3' || cDoc == '8'; } }

        private void OpenFiscal(char cState)
        {
            cDoc = cState;
            nDocNumber = LastNumber("F") + 1;
            nTotal = 0;
            nPaid = 0;
        }

        private void CloseFiscal(params string[] cLines)
        {
            Print("F", nDocNumber, cLines.Concat(new[] { SealLine("SF.", nDocNumber), "MF " + LastMatrFisc.ToString("D8") }).ToArray());
            cDoc = '1';
        }

        public short opApriScontrinoFiscale(short CodOpr)
        {
            short n = Check(true, false);
            if (n != OK)
                return n;
            if (cDoc != '1')
                return Fail(ERR_SEQUENCE);
            OpenFiscal('0');
            return OK;
        }

        public short opBeginFiscalDocument(short OperatorCode, decimal TotalAmount, short InvoiceType, string Spare)
        {
            short n = Check(true, true);
            if (n != OK)
                return n;
            if (cDoc != '1')
                return Fail(ERR_SEQUENCE);
            OpenFiscal('8');
            return OK;
        }

        public short opEndFiscalDocument(short OperatorCode, bool Confirmed, string Spare)
        {
            short n = Check(true, false);
            if (n != OK)
                return n;
            if (cDoc != '8')
                return Fail(ERR_SEQUENCE);
            if (Confirmed)
                CloseFiscal(Row("TOTALE FATTURA  EURO", nTotal));
            else
                CloseFiscal("ANNULLO".PadRight(WIDTH));
            return OK;
        }

        public short opRepartoLight(short CodOpr, float Qta, string DescProd, decimal Prezzo, short Rep, enumEPS_ALIGNLIGHT Allineamento)
        {
            short n = Check(true, true);
            if (n != OK)
                return n;
            if (cDoc == '1')
                OpenFiscal('0');
            else if (cDoc != '0' && cDoc != '8')
                return Fail(ERR_SEQUENCE);
            decimal nAmount = Math.Round((decimal)Qta * Prezzo, 2);
            Print("F", nDocNumber, Row((Qta != 1f ? ((decimal)Qta).ToString("0.###", It) + " x " : "") + DescProd, nAmount));
            nTotal += nAmount;
            return OK;
        }

        /// <summary>A refund line (goods returned) on a department: printed and taken off the total.</summary>
        public short opRepartoResoLight(short CodOpr, string DescProd, float QtaDec, decimal Prezzo, short Rep, short SxDx)
        {
            short n = Check(true, true);
            if (n != OK)
                return n;
            if (cDoc == '1')
                OpenFiscal('0');
            else if (cDoc != '0')
                return Fail(ERR_SEQUENCE);
            decimal nAmount = Math.Round((decimal)QtaDec * Prezzo, 2);
            Print("F", nDocNumber, Row("RESO " + DescProd, -nAmount));
            nTotal -= nAmount;
            return OK;
        }

        public short opValMinusLight(short CodOpr, string Desc, decimal Importo, short TypeMinus, short Rep, short SxDx)
        {
            short n = Check(true, true);
            if (n != OK)
                return n;
            if (cDoc != '0' && cDoc != '8')
                return Fail(ERR_SEQUENCE);
            Print("F", nDocNumber, Row(Desc, -Importo));
            nTotal -= Importo;
            return OK;
        }

        public short opAddRowDesc(short CodOpr, short TipoRiga, short NumRiga, short PrintFont, string RowDesc, string Extra = "")
        {
            short n = Check(true, false);
            if (n != OK)
                return n;
            if (!InFiscal)
                return Fail(ERR_SEQUENCE);
            Print("F", nDocNumber, RowDesc ?? "");
            return OK;
        }

        /// <summary>
        /// A payment line; an amount of 0 pays what is left. The first payment prints the total; once the total is
        /// paid the receipt closes with the change (a fiscal document closes with opEndFiscalDocument).
        /// </summary>
        public short opPaymentLight(short CodOpr, string DescPayment, decimal Importo, enumPAYMENT_TYPE TypePayment, short Index, short SxDx)
        {
            short n = Check(true, true);
            if (n != OK)
                return n;
            return Pay(DescPayment, Importo);
        }

        public short opTicket(short CodOpr, short NTipoTicket, decimal ValoreTicket)
        {
            short n = Check(true, true);
            if (n != OK)
                return n;
            if (!oTickets.ContainsKey(NTipoTicket))
                return Fail(ERR_NODATA);
            return Pay(oTickets[NTipoTicket].Key, ValoreTicket);
        }

        private short Pay(string cDesc, decimal nAmount)
        {
            if (!InFiscal)
                return Fail(ERR_SEQUENCE);
            if (cDoc == '0')
            {
                Print("F", nDocNumber, Row("TOTALE EURO", nTotal));
                cDoc = '3';
            }
            if (nAmount == 0)
                nAmount = Math.Max(nTotal - nPaid, 0);
            Print("F", nDocNumber, Row(cDesc, nAmount));
            nPaid += nAmount;
            if (cDoc == '3' && nPaid >= nTotal)
                CloseFiscal(Row("RESTO", nPaid - nTotal));
            return OK;
        }

        public short opVoidTot(short CodOpr)
        {
            short n = Check(true, false);
            if (n != OK)
                return n;
            if (!InFiscal)
                return Fail(ERR_SEQUENCE);
            CloseFiscal("ANNULLO".PadRight(WIDTH));
            return OK;
        }

        #endregion

        #region non-fiscal documents, barcode and reprints

        private void OpenNonFiscal()
        {
            cDoc = '2';
            nDocNumber = LastNumber("N") + 1;
        }

        public short opIniSNoFisc(short CodOpr)
        {
            short n = Check(true, false);
            if (n != OK)
                return n;
            if (cDoc != '1')
                return Fail(ERR_SEQUENCE);
            OpenNonFiscal();
            return OK;
        }

        public short opDatiSNoFisc(short CodOpr, short Font, string DescRiga)
        {
            short n = Check(true, false);
            if (n != OK)
                return n;
            if (cDoc != '2')
                return Fail(ERR_SEQUENCE);
            Print("N", nDocNumber, DescRiga ?? "");
            return OK;
        }

        public object opEndSNoFisc(short CodOpr)
        {
            short n = Check(true, false);
            if (n != OK)
                return n;
            if (cDoc != '2')
                return Fail(ERR_SEQUENCE);
            Print("N", nDocNumber, SealLine("SNF.", nDocNumber));
            cDoc = '1';
            return OK;
        }

        /// <summary>Prints lines as a whole non-fiscal document (reports and reprints).</summary>
        private short PrintNonFiscal(IEnumerable<string> cLines)
        {
            if (cDoc != '1')
                return Fail(ERR_CLOSE_RECEIPT);
            OpenNonFiscal();
            Print("N", nDocNumber, cLines.Concat(new[] { SealLine("SNF.", nDocNumber) }).ToArray());
            cDoc = '1';
            return OK;
        }

        public short opPrintBarcodeExtended(short CodOpr, short Position, short Width, short Lenght, short HRI, short HRIF, string Extra1, string Extra2, short TypeBarcode, string BarCode)
        {
            short n = Check(true, false);
            if (n != OK)
                return n;
            string cLine = "BARCODE " + BarCode;
            if (InFiscal)
                Print("F", nDocNumber, cLine);
            else if (cDoc == '2')
                Print("N", nDocNumber, cLine);
            else
                return PrintNonFiscal(new[] { cLine });
            return OK;
        }

        public short opRistampaScontr(short CodOpr)
        {
            short n = Check(true, false);
            if (n != OK)
                return n;
            int nLast = LastNumber("F");
            List<string> cLines = SinceLastZ().Where(r => r[1] == "F" && int.Parse(r[2]) == nLast).Select(r => r[3]).ToList();
            if (cLines.Count == 0)
                return Fail(ERR_NODATA);
            return PrintNonFiscal(new[] { "COPIA SCONTRINO".PadRight(WIDTH) }.Concat(cLines));
        }

        public short opZDGFEDate(short CodOpr, short DD1, short MM1, short YYYY1, short DD2, short MM2, short YYYY2)
        {
            short n = Check(true, false);
            if (n != OK)
                return n;
            List<string[]> oRows = ByDate(DD1, MM1, YYYY1, DD2, MM2, YYYY2);
            return oRows.Count == 0 ? Fail(ERR_NODATA) : PrintNonFiscal(oRows.Select(r => r[3]));
        }

        public short opZDGFENumPro(short CodOpr, short dd, short MM, short YYYY, short N1, short N2)
        {
            short n = Check(true, false);
            if (n != OK)
                return n;
            List<string[]> oRows = ByNumber(dd, MM, YYYY, N1, N2);
            return oRows.Count == 0 ? Fail(ERR_NODATA) : PrintNonFiscal(oRows.Select(r => r[3]));
        }

        #endregion

        #region reports

        private string[] Totals()
        {
            // receipts and invoices of the day, voided ones left out
            List<IGrouping<string, string[]>> oDocs = SinceLastZ().Where(r => r[1] == "F").GroupBy(r => r[2]).Where(g => !g.Any(r => r[3].StartsWith("ANNULLO"))).ToList();
            decimal nDay = oDocs.SelectMany(g => g).Where(r => r[3].StartsWith("TOTALE EURO") || r[3].StartsWith("TOTALE FATTURA  EURO"))
                .Sum(r => decimal.Parse(r[3].Substring(20), NumberStyles.Number, It));
            return new[] { Row("SCONTRINI FISCALI", oDocs.Count.ToString()), Row("TOTALE GIORNALIERO", nDay) };
        }

        public short opXTotFinGior(short CodOpr)
        {
            short n = Check(true, false);
            if (n != OK)
                return n;
            return PrintNonFiscal(new[] { "LETTURA GIORNALIERA".PadRight(WIDTH) }.Concat(Totals()));
        }

        /// <summary>Daily close: the fiscal report takes the next SF. number, then the day's counters restart.</summary>
        public short opZTotFinGior(short CodOpr)
        {
            short n = Check(true, false);
            if (n != OK)
                return n;
            if (cDoc != '1')
                return Fail(ERR_CLOSE_RECEIPT);
            int nZ = Journal().Count(r => r[1] == "Z" && r[3].StartsWith("RAPPORTO")) + 1;
            int nNumber = LastNumber("F") + 1;
            string[] cLines = new[] { "CHIUSURA GIORNALIERA", "RAPPORTO   FISCALE", "AZZERAMENTO N. " + nZ.ToString("D4") }.Concat(Totals())
                .Concat(new[] { SealLine("SF.", nNumber), "MF " + LastMatrFisc.ToString("D8") }).ToArray();
            Print("Z", nNumber, cLines);
            return OK;
        }

        #endregion

        #region journal reads (DGFE)

        private static DateTime Day(short dd, short mm, short yyyy) { return new DateTime(yyyy < 100 ? 2000 + yyyy : yyyy, mm, dd); }

        private List<string[]> ByDate(short DD1, short MM1, short YYYY1, short DD2, short MM2, short YYYY2)
        {
            DateTime d1 = Day(DD1, MM1, YYYY1), d2 = Day(DD2, MM2, YYYY2);
            return Journal().Where(r => When(r).Date >= d1 && When(r).Date <= d2).ToList();
        }

        private List<string[]> ByNumber(short dd, short MM, short YYYY, short N1, short N2)
        {
            DateTime d = Day(dd, MM, YYYY);
            return Journal().Where(r => When(r).Date == d && r[1] != "N" && int.Parse(r[2]) >= N1 && int.Parse(r[2]) <= N2).ToList();
        }

        /// <summary>Returns the next journal line of a read in LastDGFE: LastOPCode is nCode, or OP_CODE_DGFE_END on the last line.</summary>
        private short ReadNext(string cKey, bool FirstRead, Func<List<string[]>> oRows, enumEPS_OPCODE nCode)
        {
            short n = Check(false, false);
            if (n != OK)
                return n;
            if (FirstRead || cKey != cReadKey)
            {
                cReadKey = cKey;
                oRead = oRows();
                nReadPos = 0;
            }
            if (nReadPos >= oRead.Count)
                return Fail(ERR_NODATA);
            string[] r = oRead[nReadPos++];
            LastDGFE = r[3];
            SetLastDate(When(r));
            LastOPCode = (short)(nReadPos == oRead.Count ? enumEPS_OPCODE.OP_CODE_DGFE_END : nCode);
            return OK;
        }

        public short opReadDGFEDate(short CodOpr, short DD1, short MM1, short YYYY1, short DD2, short MM2, short YYYY2, bool FirstRead)
        {
            return ReadNext(string.Join(",", "D", DD1, MM1, YYYY1, DD2, MM2, YYYY2), FirstRead,
                () => ByDate(DD1, MM1, YYYY1, DD2, MM2, YYYY2), enumEPS_OPCODE.OP_CODE_DGFEDATE_VAL);
        }

        public short opReadDGFENumPro(short CodOpr, short dd, short MM, short YYYY, short N1, short N2, bool FirstRead)
        {
            return ReadNext(string.Join(",", "N", dd, MM, YYYY, N1, N2), FirstRead,
                () => ByNumber(dd, MM, YYYY, N1, N2), enumEPS_OPCODE.OP_CODE_DGFENUMPRO_VAL);
        }

        #endregion
    }
}
