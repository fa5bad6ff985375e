/*
 * Drives bluMemUV's Command against a card held in a temp file whose path is put in the
 * BLUMEM_CARD environment variable. xUnit builds a new CommandTests for each fact, so every test
 * starts with its own freshly written card. Each test opens a session on the one reader, works the
 * card, then finalizes the session.
 */
using System;
using System.IO;
using System.Linq;
using bluMemUV;
using Xunit;

namespace Tests.BluMem
{
    /// <summary>
    /// BLUMEM_CARD is one setting for the whole process, so no other test collection may run at the
    /// same time and point it at another card.
    /// </summary>
    [CollectionDefinition("BluDrive card", DisableParallelization = true)]
    public class BluDriveCardCollection { }

    /// <summary>
    /// Command over the BluDrive stand-in (stubs/sbluMem): a blank SLE4442 card in a file.
    /// </summary>
    [Collection("BluDrive card")]
    public class CommandTests
    {
        const string Reader = "BLUTRONICS BLUDRIVE II 0";
        readonly string card = Path.Combine(Path.GetTempPath(), "bludrive-" + Guid.NewGuid().ToString("N") + ".card");

        public CommandTests()
        {
            Environment.SetEnvironmentVariable("BLUMEM_CARD", card);
            // The card is 260 bytes: 259 bytes of 0xFF followed by one byte 3.
            File.WriteAllBytes(card, Enumerable.Repeat((byte)0xFF, 259).Concat(new byte[] { 3 }).ToArray());
        }

        [Fact]
        public void Session_ReadsWritesAndResetsTheCard()
        {
            Assert.Equal(1, Command.GetActiveReaders());
            Assert.Equal(Reader, Command.ReadersList[0]);
            Assert.Equal(0, Command.InizializeSession(1, Reader));
            Assert.Equal(0, Command.WriteCard("FFFFFF", 32, new byte[] { 1, 2, 3 }));
            Assert.Equal(0, Command.ReadCard(30, 6));
            // Writing 1,2,3 at address 32 and then reading 6 bytes from 30 gives two untouched
            // 0xFF bytes (30, 31), the three written bytes (32 to 34) and one more 0xFF (35).
            Assert.Equal(new byte[] { 0xFF, 0xFF, 1, 2, 3, 0xFF }, Command.bDataBuffer);
            // DataBuffer holds the same six bytes as upper-case hex, two characters a byte.
            Assert.Equal("FFFF010203FF", Command.DataBuffer);
            Assert.Equal(0, Command.ResetCard("FFFFFF"));
            Assert.Equal(0, Command.ReadCard(0, 255));
            Assert.All(Command.bDataBuffer, b => Assert.Equal(0, b));
            Command.FinalizeSession();
            // Once the session is finalized, even a write with the PIN that worked before fails
            // with INVALID_HANDLE.
            Assert.Equal((int)Command.Error.INVALID_HANDLE, Command.WriteCard("FFFFFF", 32, new byte[] { 9 }));
        }

        [Fact]
        public void WrongPin_WritesNothing()
        {
            Assert.Equal(0, Command.InizializeSession(1, Reader));
            // "123456" is not the PIN "FFFFFF" that the other test writes with, so the write is
            // refused, and byte 0 still reads 0xFF below.
            Assert.Equal((int)Command.Error.PIN_VERIFY_FAILED, Command.WriteCard("123456", 0, new byte[] { 0 }));
            Assert.Equal("PIN_VERIFY_FAILED", Command.GetErrorMsg());
            Command.ReadCard(0, 1);
            Assert.Equal(0xFF, Command.bDataBuffer[0]);
            Command.FinalizeSession();
            File.Delete(card);
            // Once the card file is deleted, opening a session reports NO_SMARTCARD instead of 0.
            Assert.Equal((int)Command.Error.NO_SMARTCARD, Command.InizializeSession(1, Reader));
        }
    }
}
