// Stand-in for the Windows Script Host shortcut objects (see the README): a shortcut is saved as a
// plain-text desktop entry at the path asked for, holding what a .lnk holds. Only the members called.
using System.IO;

namespace IWshRuntimeLibrary
{
    public interface IWshShortcut
    {
        string TargetPath { get; set; }
        int WindowStyle { get; set; }
        string Description { get; set; }
        string WorkingDirectory { get; set; }
        string IconLocation { get; set; }
        string Arguments { get; set; }
        void Save();
    }

    public class WshShellClass
    {
        public IWshShortcut CreateShortcut(string pathLink) => new Shortcut(pathLink);

        private sealed class Shortcut : IWshShortcut
        {
            private readonly string path;
            public Shortcut(string path) { this.path = path; }
            public string TargetPath { get; set; } = "";
            public int WindowStyle { get; set; } = 1;
            public string Description { get; set; } = "";
            public string WorkingDirectory { get; set; } = "";
            public string IconLocation { get; set; } = "";
            public string Arguments { get; set; } = "";

            public void Save()
            {
                File.WriteAllLines(path, new[] {
                    "[Desktop Entry]", "Type=Application", "Name=" + Description,
                    "Exec=\"" + TargetPath + "\" " + Arguments, "Path=" + WorkingDirectory, "Icon=" + IconLocation,
                });
            }
        }
    }
}
