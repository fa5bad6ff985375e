// Stand-in of the Ticketo card web service (a host that can't be had here) used by 041 libTicketoEvolution.
// A card's promotion is an XML document <code>.xml in the folder named by the environment variable
// EV_TICKETO_DIR (default: "ticketo" beside the program); confirming a card's use marks it used
// (<code>.used beside it), after which the service no longer hands its promotion out.
using System;
using System.IO;

namespace TicketoService
{
    public class clsTicketoService
    {
        public string Folder;

        public clsTicketoService()
        {
            Folder = Environment.GetEnvironmentVariable("EV_TICKETO_DIR");
            if (string.IsNullOrEmpty(Folder))
                Folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ticketo");
        }

        private string FileOf(string CardCode, string ext)
        {
            foreach (char c in Path.GetInvalidFileNameChars()) CardCode = CardCode.Replace(c, '_');
            return Path.Combine(Folder, CardCode + ext);
        }

        /// <summary>The promotion of a valid, unused card as XML; null when the card is unknown or used.</summary>
        public string GetPromotion(string CardCode)
        {
            string f = FileOf(CardCode, ".xml");
            if (!File.Exists(f) || File.Exists(FileOf(CardCode, ".used"))) return null;
            return File.ReadAllText(f);
        }

        /// <summary>Marks the card used; false when it is unknown or already used.</summary>
        public bool ConfirmUse(string CardCode, string Reference)
        {
            if (GetPromotion(CardCode) == null) return false;
            File.WriteAllText(FileOf(CardCode, ".used"), Reference ?? "");
            return true;
        }
    }
}
