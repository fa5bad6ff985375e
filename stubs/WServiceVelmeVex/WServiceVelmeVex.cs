// The Windows service WServiceVelmeVex (see the README; its host exe is not in the checkout): the
// shortest ServiceBase host of 040's clsWServiceVelmevex, run here by Mono's service host
// (mono-service, through the ServiceController stand-in). It runs one seal pass on data source
// "cinema", then waits the pass's Frequenza minutes (LisVelmevex.ini), until stopped. Its messages go
// to WServiceVelmeVex_<date>.log next to the exe, the newest of which the console (027) shows.
using System;
using System.IO;
using System.ServiceProcess;
using System.Threading;
using LibVelmevex;

class WServiceVelmeVex : ServiceBase
{
    private readonly clsWServiceVelmevex task = new clsWServiceVelmevex();
    private readonly ManualResetEvent stopping = new ManualResetEvent(false);
    private readonly string folder = Path.GetDirectoryName(typeof(WServiceVelmeVex).Assembly.Location);
    private Thread worker;

    WServiceVelmeVex()
    {
        ServiceName = "WServiceVelmeVex";
        task.InfoMessage += (s, text) => Log("INFO ", text);
        task.DebugMessage += (s, text) => Log("DEBUG", text);
        task.ErrorMessage += (s, text, ex) => Log("ERROR", ex == null ? text : text + " " + ex.Message);
    }

    static void Main() => Run(new WServiceVelmeVex());

    protected override void OnStart(string[] args)
    {
        stopping.Reset();
        worker = new Thread(() =>
        {
            do task.StartTask("cinema", folder);
            while (!stopping.WaitOne(TimeSpan.FromMinutes((double)task.Frequenza)));
        }) { IsBackground = true };
        worker.Start();
        Log("INFO ", "Servizio avviato.");
    }

    protected override void OnStop()
    {
        task.StopRequested = true;
        stopping.Set();
        worker.Join(TimeSpan.FromSeconds(30));
        Log("INFO ", "Servizio fermato.");
    }

    private void Log(string level, string text)
    {
        lock (stopping)
            File.AppendAllText(Path.Combine(folder, "WServiceVelmeVex_" + DateTime.Now.ToString("yyyyMMdd") + ".log"),
                DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + level + " " + text + Environment.NewLine);
    }
}
