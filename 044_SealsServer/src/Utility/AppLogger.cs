/*
 * Sets up three log4net file logs under the relative folder "logs" and gives each one a static
 * write method. The static constructor adds the messages file to the root logger only when nothing
 * has configured log4net already. It then gives the recovery and timing loggers their own files.
 * Every file is appended to and rolls over by date.
 */
using System;
using System.IO;
using log4net;
using log4net.Appender;
using log4net.Layout;
using log4net.Repository.Hierarchy;

namespace SealsServer.Utility
{
    /// <summary>
    /// The server's text logs (log4net) in the folder "logs" beside the program: the
    /// messages and errors (SealsServer.log), the data of sales whose registration failed, for
    /// recovery (Recover.log), and the timings (TimeLog.log).
    /// </summary>
    public static class AppLogger
    {
        private static readonly ILog Messages, Recovery, Times;

        static AppLogger()
        {
            var hierarchy = (Hierarchy)LogManager.GetRepository();
            // Skipping setup when log4net is already configured avoids adding a second root
            // appender, which would write each message twice.
            if (!hierarchy.Configured)
            {
                hierarchy.Root.AddAppender(FileAppender("SealsServer.log"));
                hierarchy.Root.Level = log4net.Core.Level.All;
                hierarchy.Configured = true;
            }
            Messages = LogManager.GetLogger("SealsServer");
            Recovery = Separate("Recover");
            Times = Separate("TimeLog");
        }

        private static ILog Separate(string name)
        {
            var logger = (Logger)LogManager.GetLogger(name).Logger;
            // With additivity off, recovery and timing lines stay out of SealsServer.log.
            logger.Additivity = false;
            logger.AddAppender(FileAppender(name + ".log"));
            return LogManager.GetLogger(name);
        }

        private static IAppender FileAppender(string file)
        {
            var layout = new PatternLayout("%date [%thread] %-5level %message%newline%exception");
            layout.ActivateOptions();
            var appender = new RollingFileAppender
            {
                File = Path.Combine("logs", file),
                AppendToFile = true,
                RollingStyle = RollingFileAppender.RollingMode.Date,
                Layout = layout
            };
            // The appender's settings take effect only once ActivateOptions runs after they are
            // set.
            appender.ActivateOptions();
            return appender;
        }

        public static void LogMessage(string text)
        {
            Messages.Info(text);
        }

        public static void Recover(string text, int idVend)
        {
            // The sale id goes first, so idVend 42 gives "IDVEND 42: text".
            Recovery.Info("IDVEND " + idVend + ": " + text);
        }

        public static void TimeLog(string text)
        {
            Times.Info(text);
        }
    }
}
