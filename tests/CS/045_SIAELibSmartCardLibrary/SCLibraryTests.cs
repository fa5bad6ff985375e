/*
 * Drives SCLibrary against the card folder, which SiaeCard resets before each use. Ready builds a
 * library whose reader queue holds the one card with a chosen PIN. Each test then checks one area:
 * handing readers out of the queue, PIN checks, sealing, PIN change and unblock, and reading
 * records and the certificate. The m and c fields take the message and code that each call
 * reports.
 */
using System.Collections;
using System.Collections.Generic;
using System.IO;
using SIAELib.SmartCardLibrary;
using Xunit;

namespace Tests.SIAE
{
    [Collection("SIAE card")]
    public class SCLibraryTests
    {
        string m = ""; int c = 0;

        SCLibrary Ready(string pin = SiaeCard.Pin)
        {
            SiaeCard.Fresh();
            var lib = new SCLibrary();
            // Only registers the card; the PIN is checked later, by InitializeReadersQueue.
            Assert.True(lib.InitReadersQueue(new List<SmartCard> { SiaeCard.Card(pin: pin) }, ref m, ref c), m);
            return lib;
        }

        [Fact]
        public void ReaderQueue_HandsOutTheVerifiedCardOnceAndTakesItBack()
        {
            var lib = Ready();
            Assert.True(lib.InitializeReadersQueue(false, ref m, ref c), m);
            SmartCardReader scr = null;
            // The verified card's reader is handed out once, and the queue stays empty until
            // PutReaderInQueue.
            Assert.True(lib.GetReaderFromQueue(ref scr, ref m, ref c));
            Assert.Equal(SiaeCard.SN, scr.SerialNumber);
            Assert.False(lib.GetReaderFromQueue(ref scr, ref m, ref c));
            Assert.True(lib.PutReaderInQueue(scr, ref m, ref c));
            Assert.True(lib.ReleaseReader(ref scr, ref m, ref c));
            Assert.Equal(4, scr.Status);
            Assert.True(lib.HookReader(ref scr, ref m, ref c), m);
            Assert.Equal(2, scr.Status);
        }

        [Fact]
        public void ReaderQueue_SkipsAnUnknownCardAndStopsOnAWrongPin()
        {
            SiaeCard.Fresh();
            var lib = new SCLibrary();
            // An unregistered serial leaves no usable reader, though the reader list still holds
            // one with status 0.
            Assert.True(lib.InitReadersQueue(new List<SmartCard> { SiaeCard.Card(sn: "A0000000") }, ref m, ref c));
            Assert.Empty(lib.smartCardReaders);
            Assert.Equal(0, lib.readers[0].Status);

            // A wrong PIN passes registration and fails only when the queue is initialized, with a
            // message naming the card's serial.
            lib = Ready(pin: "00000000");
            Assert.False(lib.InitializeReadersQueue(false, ref m, ref c));
            Assert.Contains(SiaeCard.SN, m);
            Assert.Contains("Pin Errato", m);
        }

        [Fact]
        public void Seal_NeedsACardWithItsPin()
        {
            var lib = Ready();
            var when = new System.DateTime(2024, 3, 5, 20, 30, 0);
            string s1 = ""; uint n1 = 0;
            // Before the PIN is verified, the seal call fails with code 0x6982.
            Assert.False(lib.ComputeSigilloFastML(when, 750, ref s1, ref n1, SiaeCard.SN, ref m, ref c, 0));
            Assert.Equal(0x6982, c);
            Assert.True(lib.InitializeReadersQueue(false, ref m, ref c), m);
            Assert.True(lib.ComputeSigilloFastML(when, 750, ref s1, ref n1, SiaeCard.SN, ref m, ref c, 0), m);

            // With the card file removed, the next seal fails with code 4.
            File.Delete(Path.Combine(SiaeCard.Dir, "slot0.card"));
            Assert.False(lib.ComputeSigilloFastML(when, 750, ref s1, ref n1, SiaeCard.SN, ref m, ref c, 0));
            Assert.Equal(4, c);
        }

        [Fact]
        public void Pin_ChangeTakesTheNewPinAndThePukSetsItBack()
        {
            var lib = Ready();
            // Each test starts from a freshly reset card, so the changed PIN never reaches later
            // tests.
            Assert.True(lib.ChangePINML(SiaeCard.Pin, "11112222", ref m, ref c, 0), m);
            Assert.True(lib.VerifyPINML("11112222", ref m, ref c, 0), m);
            Assert.False(lib.VerifyPINML(SiaeCard.Pin, ref m, ref c, 0));
            // The PUK sets the PIN back to the original, which then verifies again.
            Assert.True(lib.UnblockPINML(SiaeCard.Puk, SiaeCard.Pin, ref m, ref c, 0), m);
            Assert.True(lib.VerifyPINML(SiaeCard.Pin, ref m, ref c, 0), m);
        }

        [Fact]
        public void CardInfo_RecordsSerialAndCertificate()
        {
            var lib = Ready();
            var records = new Hashtable(); string text = "", sn = "";
            Assert.True(lib.ReadRecords(ref records, ref text, ref m, ref c), m);
            // The system code record matches the CodiceSistema the card was registered with.
            Assert.Equal("P0000001", records[(int)enumSC_Records.CODICE_SISTEMA]);
            Assert.True(lib.GetSN(ref sn, ref m, ref c));
            Assert.Equal(SiaeCard.SN, sn);
            byte[] cert = null;
            string file = Path.Combine(SiaeCard.Dir, "out.cer");
            // The certificate written to out.cer must match slot0.cer byte for byte.
            Assert.True(lib.GetCertificate(file, ref cert, m, ref c, 0));
            Assert.Equal(File.ReadAllBytes(Path.Combine(SiaeCard.Dir, "slot0.cer")), File.ReadAllBytes(file));
        }
    }
}
