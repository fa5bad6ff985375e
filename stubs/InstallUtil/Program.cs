// Stand-in for installutil (see the README): "/i <service.exe>" registers the service named after the
// exe for the ServiceController stand-in, "/u <service.exe>" stops it if it runs and removes it.
// Windows path separators in the argument are taken as this system's.
using System;
using System.IO;
using System.ServiceProcess;

static class Program
{
    static int Main(string[] args)
    {
        if (args.Length != 2 || (args[0] != "/i" && args[0] != "/u"))
        {
            Console.Error.WriteLine("usage: installutil /i|/u <service.exe>");
            return 1;
        }
        string exe = Path.GetFullPath(args[1].Replace('\\', Path.DirectorySeparatorChar));
        string name = Path.GetFileNameWithoutExtension(exe);
        string reg = Path.Combine(ServiceController.RegistryFolder, name + ".service");
        if (args[0] == "/i")
        {
            if (!File.Exists(exe)) { Console.Error.WriteLine("file not found: " + exe); return 1; }
            File.WriteAllText(reg, exe);
            Console.WriteLine("The service " + name + " has been installed: " + exe);
            return 0;
        }
        if (!File.Exists(reg)) { Console.Error.WriteLine("The service " + name + " is not installed."); return 1; }
        var sc = new ServiceController(name);
        if (sc.Status == ServiceControllerStatus.Running) sc.Stop();
        File.Delete(reg);
        Console.WriteLine("The service " + name + " has been removed.");
        return 0;
    }
}
