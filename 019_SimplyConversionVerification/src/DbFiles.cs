using System;
using System.IO;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// The files of a database on disk, which are backed up, restored and swapped
    /// </summary>
    internal abstract class DbFiles
    {
        private string m_dbPath;

        public DbFiles(string dbPath)
        {
            m_dbPath = dbPath;
        }

        /// <summary>
        /// Path of the database file
        /// </summary>
        public string DbPath
        {
            get { return m_dbPath; }
        }

        public abstract string Folder { get; }

        public abstract string FileName { get; }

        /// <summary>
        /// Number of files in the folder of the database and its sub folders
        /// </summary>
        public int NumFilesInFolder
        {
            get
            {
                if (!Directory.Exists(Folder))
                {
                    return 0;
                }
                return Directory.GetFiles(Folder, "*", SearchOption.AllDirectories).Length;
            }
        }

        /// <summary>
        /// Copies the database files to the folder; answers the copied files, or null
        /// </summary>
        public abstract DbFiles CopyToFolder(string folder, bool cleanFolder);

        /// <summary>
        /// Exchanges these database files with the given ones
        /// </summary>
        public abstract bool SwapFiles(DbFiles dbFiles);

        public abstract bool RemoveFiles(bool removeFolder);

        protected void CopyFolder(string sourceFolder, string destFolder, bool overwrite, bool recursive)
        {
            Directory.CreateDirectory(destFolder);
            foreach (string file in Directory.GetFiles(sourceFolder))
            {
                File.Copy(file, Path.Combine(destFolder, Path.GetFileName(file)), overwrite);
            }
            if (recursive)
            {
                foreach (string folder in Directory.GetDirectories(sourceFolder))
                {
                    CopyFolder(folder, Path.Combine(destFolder, Path.GetFileName(folder)), overwrite, recursive);
                }
            }
        }

        protected bool SwapFile(string file1, string file2)
        {
            string tempFile = file1 + ".swap";
            try
            {
                File.Copy(file1, tempFile, true);
                File.Copy(file2, file1, true);
                File.Copy(tempFile, file2, true);
                File.Delete(tempFile);
            }
            catch (IOException ex)
            {
                LogManager.Instance.LogEngine.WriteException(ex);
                return false;
            }
            return true;
        }

        protected bool SwapFolder(string folder1, string folder2)
        {
            string tempFolder = folder1 + ".swap";
            try
            {
                CopyFolder(folder1, tempFolder, true, true);
                Directory.Delete(folder1, true);
                CopyFolder(folder2, folder1, true, true);
                Directory.Delete(folder2, true);
                CopyFolder(tempFolder, folder2, true, true);
                Directory.Delete(tempFolder, true);
            }
            catch (IOException ex)
            {
                LogManager.Instance.LogEngine.WriteException(ex);
                return false;
            }
            return true;
        }
    }
}
