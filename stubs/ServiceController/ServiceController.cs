// Stand-in for System.ServiceProcess.ServiceController (see the README): Windows' service control
// manager does not exist here, so a service is one registered by the installutil stand-in
// (stubs/InstallUtil: <dir>/<name>.service holding the service exe) and run by Mono's service host
// mono-service, whose lock file <dir>/<name>.lock holds its process id. <dir> is EV_SERVICES_DIR,
// default <temp>/ev-services. Only the members that the suite calls.
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Threading;

namespace System.ServiceProcess
{
    public enum ServiceControllerStatus
    {
        Stopped = 1,
        StartPending = 2,
        StopPending = 3,
        Running = 4,
        ContinuePending = 5,
        PausePending = 6,
        Paused = 7,
    }

    public class ServiceController : Component
    {
        private readonly string name;

        public ServiceController(string name) { this.name = name; }

        /// <summary>The folder holding the registrations and lock files.</summary>
        public static string RegistryFolder
        {
            get
            {
                var dir = Environment.GetEnvironmentVariable("EV_SERVICES_DIR");
                if (string.IsNullOrEmpty(dir)) dir = Path.Combine(Path.GetTempPath(), "ev-services");
                Directory.CreateDirectory(dir);
                return dir;
            }
        }

        private string File(string ext) => Path.Combine(RegistryFolder, name + ext);

        /// <summary>Throws, as Windows does, when the service is not installed.</summary>
        public ServiceControllerStatus Status
        {
            get
            {
                Executable();
                return ProcessId() > 0 ? ServiceControllerStatus.Running : ServiceControllerStatus.Stopped;
            }
        }

        private string Executable()
        {
            if (!IO.File.Exists(File(".service")))
                throw new InvalidOperationException("Service " + name + " was not found on computer '.'.");
            return IO.File.ReadAllText(File(".service")).Trim();
        }

        /// <summary>The host's process id while it runs, else 0.</summary>
        private int ProcessId()
        {
            try
            {
                int pid = int.Parse(IO.File.ReadAllText(File(".lock")).Trim());
                return Process.GetProcessById(pid).HasExited ? 0 : pid;
            }
            catch (Exception) { return 0; }
        }

        public void Start()
        {
            var exe = Executable();
            if (ProcessId() > 0) throw new InvalidOperationException("An instance of the service is already running.");
            var info = new ProcessStartInfo("mono-service",
                "-l:\"" + File(".lock") + "\" -d:\"" + Path.GetDirectoryName(exe) + "\" -n:" + name + " \"" + exe + "\"")
            { UseShellExecute = false };
            Process.Start(info).WaitForExit();
            for (int i = 0; i < 100 && ProcessId() == 0; i++) Thread.Sleep(100);
        }

        public void Stop()
        {
            Executable();
            int pid = ProcessId();
            if (pid == 0) throw new InvalidOperationException("The service " + name + " is not started.");
            Signal("TERM", pid);
            for (int i = 0; i < 100 && ProcessId() > 0; i++) Thread.Sleep(100);
        }

        public void Continue()
        {
            Executable();
            int pid = ProcessId();
            if (pid > 0) Signal("USR2", pid);
        }

        private static void Signal(string signal, int pid)
        {
            Process.Start(new ProcessStartInfo("kill", "-" + signal + " " + pid) { UseShellExecute = false }).WaitForExit();
        }
    }
}
