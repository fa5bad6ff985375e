/*
 * Keeps one card folder per test process and resets it for each test. The first Fresh call runs
 * setup.sh, keeps the card file as made and publishes the folder through SIAE_CARD_DIR. Every call
 * then closes the library's sessions and writes that copy back. Card builds the SmartCard record
 * that SCLibrary registers.
 */
using System;
using System.Diagnostics;
using System.IO;
using SIAELib.SmartCardLibrary;
using Xunit;

namespace Tests.SIAE
{
    /// <summary>
    /// The SIAE card stand-in (stubs/libSIAE) for the tests: setup.sh makes one card folder per run,
    /// Fresh() puts the card back as made, with every session closed.
    /// </summary>
    public static class SiaeCard
    {
        public const string SN = "A0139319", Pin = "12345678", Puk = "87654321";
        static string dir, pristine;

        public static string Dir { get { return dir; } }

        /// <summary>The checkout's root folder.</summary>
        public static string Root()
        {
            string root = Path.GetDirectoryName(typeof(SiaeCard).Assembly.Location);
            while (!File.Exists(Path.Combine(root, "stubs/libSIAE/setup.sh"))) root = Path.GetDirectoryName(root);
            return root;
        }

        public static string Fresh()
        {
            if (dir == null)
            {
                // The folder name carries the process id, so concurrent runs get separate cards.
                dir = Path.Combine(Path.GetTempPath(), "siae-cards-" + Process.GetCurrentProcess().Id);
                var p = Process.Start(new ProcessStartInfo("bash", "stubs/libSIAE/setup.sh " + dir) { WorkingDirectory = Root(), UseShellExecute = false });
                p.WaitForExit();
                Assert.Equal(0, p.ExitCode);
                pristine = File.ReadAllText(Path.Combine(dir, "slot0.card"));
                // Set in this process's environment, so the library here and any server started
                // later inherit it.
                Environment.SetEnvironmentVariable("SIAE_CARD_DIR", dir);
            }
            string m = ""; int c = 0;
            // Sessions are closed before the card file is rewritten.
            new SCLibrary().FinalizeML(ref m, ref c, 0);
            File.WriteAllText(Path.Combine(dir, "slot0.card"), pristine);
            return dir;
        }

        public static SmartCard Card(string sn = SN, string pin = Pin)
        {
            return new SmartCard { SnCard = sn, Enabled = 1, CodiceSistema = "P0000001", smartCode = new cSmartCode { Pin = pin, Puk = Puk } };
        }
    }

    /// <summary>
    /// DisableParallelization keeps this collection's tests from running alongside any other test.
    /// </summary>
    [CollectionDefinition("SIAE card", DisableParallelization = true)]
    public class SiaeCardCollection { }
}
