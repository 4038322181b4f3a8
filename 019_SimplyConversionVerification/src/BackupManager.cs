/*
 * Keeps rotating backups of database files under a folder in the user's documents directory and
 * restores, removes or compresses them. One shared instance, created under a lock, makes the root
 * folder on first use. BackupFiles picks one of three numbered slots and copies the files there,
 * returning a BackupItem that the other methods take; those methods return false for a null item.
 */
using System;
using System.IO;

namespace Simply.Conversion.Verification
{
    internal sealed class BackupManager
    {
        private const string BACKUP_PATH = @"Simply\DbVerifier\Backups";

        /// <summary>
        /// Number of numbered slots per file name, giving suffixes _0 to _2.
        /// </summary>
        private const int MAX_BACKUPS = 3;

        #region Member variables

        private static BackupManager m_instance = null;
        private static readonly object m_lock = new object();

        #endregion

        #region Constructors and Destructors

        private BackupManager()
        {
            CreateBackupRootPath();
        }

        #endregion

        #region Properties

        public static BackupManager Instance
        {
            get
            {
                // The lock keeps two threads from both building an instance and running the
                // constructor's directory creation.
                lock (m_lock)
                {
                    if (m_instance == null)
                    {
                        m_instance = new BackupManager();
                    }

                    return m_instance;
                }
            }
        }

        /// <summary>
        /// Gets the backup root path.
        /// </summary>
        /// <value>The backup root path.</value>
        private string BackupRootPath
        {
            get { return string.Format(@"{0}\{1}", Environment.GetFolderPath(Environment.SpecialFolder.Personal), BACKUP_PATH); }
        }

        #endregion

        #region Methods

        public BackupItem BackupFiles(DbFiles dbFiles, ProgressTracker progressTracker)
        {
            string backupFolder = GetBackupFolder(dbFiles);
            // A null result from the copy means the backup failed, and no BackupItem is returned.
            DbFiles backupFiles = dbFiles.CopyToFolder(backupFolder, true);
            if (backupFiles == null)
            {
                return null;
            }

            return new BackupItem(dbFiles, backupFiles);
        }

        public bool RestoreFiles(BackupItem backupItem, bool reverse, ProgressTracker progressTracker)
        {
            if (backupItem == null)
            {
                return false;
            }

            if (reverse)
            {
                // With reverse set, the two file sets are swapped instead of copying back and
                // deleting the backup, and the swap's result is returned as is.
                return backupItem.OriginalFiles.SwapFiles(backupItem.BackupFiles);
            }

            DbFiles originalFiles = backupItem.BackupFiles.CopyToFolder(backupItem.OriginalFiles.Folder, false);
            if (originalFiles == null)
            {
                return false;
            }

            // Runs only after the copy back succeeded; its own result is not checked, so true is
            // returned either way.
            backupItem.BackupFiles.RemoveFiles(true);

            return true;
        }

        public bool RemoveBackups(BackupItem backupItem, ProgressTracker progressTracker)
        {
            if (backupItem == null)
            {
                return false;
            }

            return backupItem.BackupFiles.RemoveFiles(true);
        }

        public bool CompressBackups(BackupItem backupItem, bool removeFiles, ProgressTracker progressTracker)
        {
            if (backupItem == null)
            {
                return false;
            }

            BackupCompressor compressor = new BackupCompressor();
            try
            {
                if (compressor.Compress(backupItem, progressTracker))
                {
                    if (removeFiles)
                    {
                        // Loose backup files are removed only after a cabinet was written, so a
                        // failed compression keeps them.
                        backupItem.BackupFiles.RemoveFiles(true);
                    }

                    return true;
                }
            }
            catch (Exception ex)
            {
				// Catches, among others, the IOException that FinishCabFile throws on a failed
				// flush, and turns it into false.
				LogManager.Instance.LogEngine.WriteException(ex);
            }
            return false;
        }

        private void CreateBackupRootPath()
        {
            if (!Directory.Exists(BackupRootPath))
            {
                Directory.CreateDirectory(BackupRootPath);
            }
        }

        private string GetBackupFolder(DbFiles dbFiles)
        {
            DateTime? oldestModificationTime = null;
            string oldestBackupFolder = "";

            for (int i = 0; i < MAX_BACKUPS; i++)
            {
                // There will always be three copies of the back up. Always delete/overwrite the oldest one

                string backupName = dbFiles.FileName + "_" + i.ToString("0");
                string backupPath = BackupRootPath + Path.DirectorySeparatorChar + backupName;
                string backupCabPath = BackupRootPath + Path.DirectorySeparatorChar + backupName + ".cab";

                // The first free slot wins; a slot counts as used if either its folder or its .cab
                // file exists. With Acct_0 present and Acct_1 absent, the path for Acct_1 is
                // returned.
                if (!Directory.Exists(backupPath) && !File.Exists(backupCabPath))
                {
                    return backupPath;
                }

                DateTime folderModificationTime;
                if (Directory.Exists(backupPath))
                {
                    // A folder slot is dated by creation time and a compressed slot by the
                    // cabinet's last write; when both exist, the folder's time is used.
                    folderModificationTime = File.GetCreationTime(backupPath);
                }
                else
                {
                    folderModificationTime = File.GetLastWriteTime(backupCabPath);
                }

                // Strict less-than keeps the lower index on equal times. With all slots used and
                // times 10:00, 9:00 and 11:00, slot 1 is chosen, and its folder path is returned
                // even if only its .cab exists.
                if (!oldestModificationTime.HasValue || (folderModificationTime.CompareTo(oldestModificationTime.Value) < 0))
                {
                    oldestModificationTime = folderModificationTime;
                    oldestBackupFolder = backupPath;
                }
            }

            return oldestBackupFolder;
        }

        #endregion
    }
}
