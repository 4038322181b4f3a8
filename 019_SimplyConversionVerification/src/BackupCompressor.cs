/*
 * Packs a backup's folder tree into one cabinet file placed beside that folder and named after it
 * with a .cab extension. Compress deletes any earlier cabinet of that name, opens a CabCompress,
 * walks the folder recursively through AddFilesToCab, then closes the cabinet with FinishCabFile.
 * When a progress tracker is given, each file the cabinet reports as placed advances it by one.
 */
using Simply.Conversion.Verification.CabSdk;
using System.IO;

namespace Simply.Conversion.Verification
{
    internal class BackupCompressor
    {
        #region Constants

        public const string CAB_EXTENSION = ".cab";

        #endregion

        #region Member variables

        private ProgressTracker m_progressTracker;

        #endregion

        #region Constructors and Destructors

        public BackupCompressor()
        {
        }

        #endregion

        #region Properties

        private ProgressTracker ProgressTracker
        {
            get { return m_progressTracker; }
            set { m_progressTracker = value; }
        }

        #endregion

        #region Methods

        public bool Compress(BackupItem backupItem, ProgressTracker progressTracker)
        {
            // Kept in a field so OnFilePlacedEventHandler, which the cabinet calls back during
            // AddFile, can reach it.
            ProgressTracker = progressTracker;

            string srcPath = backupItem.BackupFiles.Folder;
            // For a source folder C:\Data\Co_1 this gives the name Co_1.cab and the directory
            // C:\Data\ with a trailing separator, so the cabinet lands at C:\Data\Co_1.cab.
            string cabName = Path.GetFileName(srcPath) + CAB_EXTENSION;
            string cabPath = Path.GetDirectoryName(srcPath) + Path.DirectorySeparatorChar;
            string cabFolder = cabPath + cabName;

            try
            {
                if (File.Exists(cabFolder))
                {
                    File.Delete(cabFolder);
                }
            }
            catch (IOException ex)
            {
                // A failed delete is only logged; compression still goes ahead.
                LogManager.Instance.LogEngine.WriteException(ex);
            }

            CabCompress cab = new CabCompress();
            if (ProgressTracker != null)
            {
                cab.OnFilePlaced += new CabCompress.OnCabCompressFilePlacedEventHandler(OnFilePlacedEventHandler);
            }

            bool ret = false;
            if (cab.BeginCabFile(cabPath, cabName))
            {
                ret = AddFilesToCab(srcPath, cab);
            }

            // Runs even when BeginCabFile failed or AddFile already closed the cabinet, because
            // FinishCabFile does nothing once its handle is zero; it can throw IOException if the
            // flush fails.
            cab.FinishCabFile();

            return ret;
        }

        private void OnFilePlacedEventHandler(CabCompress.CabCompressFilePlacedEventArgs eventArgs)
        {
            if (ProgressTracker != null)
            {
                ProgressTracker.UpdateProgress(1);
            }
        }

        /// <summary>
        /// Uses the folder itself as the root, so files directly inside it get an empty relative
        /// path.
        /// </summary>
        public bool AddFilesToCab(string folder, CabCompress cab)
        {
            return AddFilesToCab(folder, folder, cab);
        }

        public bool AddFilesToCab(string rootFolder, string folder, CabCompress cab)
        {
            // Get the files.
            string[] files = Directory.GetFiles(folder);

            string relPath = string.Empty;
            // Deeper folders get the part after the root and its separator, e.g. root C:\B\x_0 and
            // folder C:\B\x_0\sub\a give sub\a.
            if (folder.Length > rootFolder.Length && folder.Substring(0, rootFolder.Length) == rootFolder)
            {
                relPath = folder.Substring(rootFolder.Length + 1);
            }

            // Add them to the cab.
            foreach (string file in files)
            {
                if (!cab.AddFile(file, relPath))
                {
                    return false;
                }
            }

            // Add subfolder files.
            string[] folders = Directory.GetDirectories(folder);
            foreach (string subFolder in folders)
            {
                // Stops at the first failed file anywhere in the tree and returns false without
                // adding the rest.
                if (!AddFilesToCab(rootFolder, subFolder, cab))
                {
                    return false;
                }
            }

            return true;
        }

        #endregion
    }
}
