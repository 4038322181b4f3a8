/*
 * Pairs a set of database files with its backup copy so restore, removal and compression can reach
 * both; both are fixed at construction and only read afterwards.
 */
namespace Simply.Conversion.Verification
{
    internal class BackupItem
    {
        #region Member variables

        private DbFiles m_originalFiles;
        private DbFiles m_backupFiles;

        #endregion

        #region Properties

        public DbFiles OriginalFiles
        {
            get { return m_originalFiles; }
        }

        public DbFiles BackupFiles
        {
            get { return m_backupFiles; }
        }

        #endregion

        #region Constructors and Destructors

        public BackupItem(DbFiles originalFiles, DbFiles backupFiles)
        {
            m_originalFiles = originalFiles;
            m_backupFiles = backupFiles;
        }

        #endregion
    }
}
