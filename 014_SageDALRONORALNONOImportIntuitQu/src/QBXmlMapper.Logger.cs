/*
 * Sets up log4net so informational and error output both go to IntuitConversionLog.txt in a
 * caller-supplied folder, and tears that setup down again. ConfigureLogger builds two file
 * appenders with level-range filters through ConfigureAppender, registering each with
 * BasicConfigurator. DoCleanUp closes every appender, shuts log4net down and resets the static
 * state. The static fields remember the current path and debug flag, so a repeated call with the
 * same arguments does nothing.
 */
using log4net;
using log4net.Config;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks {
    /// <summary>
    /// File responsible for the logic which logs conversion information.
    /// </summary>
    public class LogManager
    {
        public static readonly string INTUIT_LOG_FILENAME = "IntuitConversionLog.txt";
        private static string s_logPath = string.Empty;
        private static bool s_logDebug = false;
        private static bool s_isConfigured = false;

        public static string LogPath
        {
            get { return s_logPath; }
        }

        public static ILog InformationLogger
        {
            get
            {
                // Events from this named logger reach the file because the appenders are attached
                // to the root logger.
                return log4net.LogManager.GetLogger("IntuitLogger");
            }
        }

        /// <summary>
        /// Configures the logger to output to IntuitConversionLog.txt.
        /// </summary>
        /// <param name="logDebug">If true, debug logs also appear in IntuitConversionLog.txt.</param>
        public static void ConfigureLogger(string path, bool logDebug)
        {
            // With matching settings the method returns early, so appenders are not added twice.
            // With different settings the old appenders are removed before new ones are built.
            if (s_isConfigured)
            {
                if (s_logPath == path && s_logDebug == logDebug)
                    return;

                DoCleanUp();
            }

            s_logPath = path;
            s_logDebug = logDebug;

            // Log file diagnostic output (filter on INFO and above in this appender)
            log4net.Filter.LevelRangeFilter infoFilter = new log4net.Filter.LevelRangeFilter();

            // With debug on, the range is Debug through Info; with it off, only Info passes. Warn
            // events match neither this filter nor the error filter.
            if (s_logDebug == true)
                infoFilter.LevelMin = log4net.Core.Level.Debug; // Logs debug statements
            else
                infoFilter.LevelMin = log4net.Core.Level.Info; //No debug statements

            infoFilter.LevelMax = log4net.Core.Level.Info;

            log4net.Appender.FileAppender infoAppender = new log4net.Appender.FileAppender();
            ConfigureAppender(infoAppender, infoFilter, "IntuitAppender");

            //Log error diagnostic output
            log4net.Filter.LevelRangeFilter errorFilter = new log4net.Filter.LevelRangeFilter();
            // Only Error and Fatal events reach the second appender.
            errorFilter.LevelMin = log4net.Core.Level.Error;
            errorFilter.LevelMax = log4net.Core.Level.Fatal;

            ErrorFileAppender errorAppender = new ErrorFileAppender();

            ConfigureAppender(errorAppender, errorFilter, "IntuitErrorAppender");

            s_isConfigured = true;
        }

        private static void ConfigureAppender(log4net.Appender.FileAppender appender, log4net.Filter.FilterSkeleton filter, string name)
        {
            appender.Name = name;
            // Both appenders write to the same file.
            appender.File = System.IO.Path.Combine(s_logPath, INTUIT_LOG_FILENAME);
            appender.AppendToFile = true;
            appender.AddFilter(filter);

            // MinimalLock holds the file only for each write, which lets the two appenders share
            // one file.
            appender.LockingModel = new log4net.Appender.FileAppender.MinimalLock();

            log4net.Layout.PatternLayout pattern = new log4net.Layout.PatternLayout();
            pattern.Footer = string.Empty;
            pattern.ConversionPattern = "%timestamp [%thread] %-5level - %message%newline";
            pattern.ActivateOptions();

            appender.Layout = pattern;
            appender.ActivateOptions();
            // Configure adds the appender to the root logger, so each call adds another appender.
            // This is why reconfiguring first runs DoCleanUp.
            log4net.Config.BasicConfigurator.Configure(appender);
        }

        public static void DoCleanUp()
        {
            log4net.Repository.ILoggerRepository LoggerRepository = log4net.LogManager.GetRepository();

            foreach(log4net.Appender.IAppender appender in LoggerRepository.GetAppenders())
                appender.Close();

            // Shutdown flushes and releases the repository; the resets that follow allow
            // ConfigureLogger to build everything again.
            log4net.LogManager.Shutdown();

            s_logPath = string.Empty;
            s_logDebug = false;
            s_isConfigured = false;
        }
    }
}
