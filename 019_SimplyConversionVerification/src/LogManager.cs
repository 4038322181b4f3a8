using System;
using System.IO;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Holds the log of the verification, kept beside its backups in My Documents\Simply\DbVerifier
    /// </summary>
    internal sealed class LogManager
    {
        private const string LOG_FOLDER = "Simply";
        private const string LOG_SUBFOLDER = "DbVerifier";
        private const string LOG_FILE = "DbVerifier.log";

        private static LogManager m_instance = null;
        private static readonly object m_lock = new object();

        private LogEngine m_logEngine;

        private LogManager()
        {
            string folder = Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), LOG_FOLDER), LOG_SUBFOLDER);
            m_logEngine = new LogEngine(Path.Combine(folder, LOG_FILE));
        }

        public static LogManager Instance
        {
            get
            {
                lock (m_lock)
                {
                    if (m_instance == null)
                    {
                        m_instance = new LogManager();
                    }
                    return m_instance;
                }
            }
        }

        public LogEngine LogEngine
        {
            get { return m_logEngine; }
        }
    }
}
