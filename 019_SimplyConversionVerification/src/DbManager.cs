/*
 * Gives a single shared factory that picks the engine class for a database path. Paths that
 * MySqlFiles accepts get a MySQL engine, and every other path gets an OLE DB engine. The short
 * overload supplies the fixed user name and the password stored in application settings for that
 * kind of database.
 */
using LorriTo.Globals;
using System.Data.OleDb;
using System.Windows.Forms;

namespace Simply.Conversion.Verification
{
    internal sealed class DbManager
    {
        private DbManager()
        {
        }
        private static DbManager m_instance = null;
        private static readonly object m_lock = new object();
        /// <summary>
        /// Created on first read; the lock keeps concurrent first reads from making two instances.
        /// </summary>
        public static DbManager Instance
        {
            get
            {
                lock(m_lock)
                {
                    if (m_instance == null)
                    {
                        m_instance = new DbManager();
                    }
                    return m_instance;
                }
            }
        }
        public bool IsFileValid(string dbPath)
        {
            return OleDbFiles.IsFileValid(dbPath) || MySqlFiles.IsFileValid(dbPath);
        }
        /// <summary>
        /// Whether OleDbFiles accepts the path is not checked, so an unrecognised path still yields
        /// an OLE DB engine.
        /// </summary>
        public DbEngine GetDbEngine(string dbPath, string userName, string password, bool isExclusive)
        {
            if (MySqlFiles.IsFileValid(dbPath))
            {
                return new MySqlDbEngine(dbPath, userName, password, isExclusive);
            }
            else
            {
                return new OleDbEngine(dbPath, userName, password, isExclusive);
            }
        }
        public DbEngine GetDbEngine(string dbPath, bool isExclusive)
        {
            if (MySqlFiles.IsFileValid(dbPath))
            {
                return GetDbEngine(dbPath, "winsim", Properties.Settings.Default.MySqlPassword, isExclusive);
            }
            else
            {
                return GetDbEngine(dbPath, "winsim", Properties.Settings.Default.JetPassword, isExclusive);
            }
        }
    }
}
