/*
 * Describes a MySQL database as a main file plus a data folder beside it with the same base name,
 * and copies, swaps or deletes the two together. The constructor splits the path once into folder,
 * base name and extension. The path properties rebuild full paths from those parts, so
 * C:\db\co.SAI gives file C:\db\co.SAI, folder C:\db\co.SAJ and table files under
 * C:\db\co.SAJ\simply\.
 */
using System;
using System.IO;

namespace Simply.Conversion.Verification
{
	class MySqlFiles : DbFiles
	{
		#region "Private Members"
        private const string DATABASE_EXTENSION   =  ".SAI";
        private const string FOLDER_EXTENSION   =  ".SAJ";
		private const string CDATABASE_EXTENSION  =  ".CSI";
        private const string CFOLDER_EXTENSION  =  ".SAJ";

    	private string m_folder;
		private string m_fileName;
		private string m_extension;                    
        private string m_folderExtension;
		#endregion

		#region "Constructors"
		public MySqlFiles(string dbPath) : base(dbPath)
		{
			m_folder = Path.GetDirectoryName(dbPath);
			m_fileName = Path.GetFileNameWithoutExtension(dbPath);
			m_extension = Path.GetExtension(dbPath);
            m_folderExtension = GetFolderExtension(m_extension);
		}
		#endregion

		#region "Public Members"
		public override string Folder
		{
			get { return m_folder; }
		}

		public override string FileName
		{
			get { return m_fileName; }
		}

		public string Extension
		{
			get { return m_extension; }
		}

        public string FolderExtension
        {
            get { return m_folderExtension; }
        }

        public string FullFilePath
		{
			get { return Folder + Path.DirectorySeparatorChar + FileName + Extension; }
		}

        public string FullFolderFilePath
        {
            get { return Folder + Path.DirectorySeparatorChar + FileName + FolderExtension; }
        }

        public string SimplyTableFilesFolderPath
        {
            get { return FullFolderFilePath + Path.DirectorySeparatorChar + @"simply\"; }
        }
        #endregion

		#region "Overriden Members"
		/// <summary>
		/// Accepts .SAI or .CSI, compared case-insensitively; any other extension, including none,
		/// is rejected.
		/// </summary>
		public static bool IsFileValid(string dbPath)
		{
			string extension = Path.GetExtension(dbPath);
			if (extension.ToLower() == DATABASE_EXTENSION.ToLower()) {
				return true;
			} else if (extension.ToLower() == CDATABASE_EXTENSION.ToLower()) {
				return true;
			}
			return false;
		}
		#endregion

		#region "Public Methods"
		/// <summary>
		/// Builds the target object first so its paths can be used for the copy. With cleanFolder,
		/// an existing target folder is deleted and recreated; without it, the folder must already
		/// exist or the copy fails. Any IOException is logged, the target folder is removed when
		/// cleanFolder is set, and null is returned.
		/// </summary>
		public override DbFiles CopyToFolder(string folder, bool cleanFolder)
		{
			string path = folder + Path.DirectorySeparatorChar + FileName + Extension;
			MySqlFiles newFolder = new MySqlFiles(path);

			if (Directory.Exists(folder)) {
				if (cleanFolder) {
					LogManager.Instance.LogEngine.WriteRawLine("Removing folder: " + folder);
					Directory.Delete(folder, true);
				}
			}

			if (!Directory.Exists(folder)) {
				if (cleanFolder) {
					LogManager.Instance.LogEngine.WriteRawLine("Creating folder: " + folder);
					Directory.CreateDirectory(folder);
				}
			}

			try {
				LogManager.Instance.LogEngine.WriteRawLine("Copying file \"" + FullFilePath + "\" to \"" + newFolder.FullFilePath + "\"");
				File.Copy(FullFilePath, newFolder.FullFilePath, true);

                LogManager.Instance.LogEngine.WriteRawLine("Copying folder \"" + FullFolderFilePath + "\" to \"" + newFolder.FullFolderFilePath + "\"");
                CopyFolder(FullFolderFilePath, newFolder.FullFolderFilePath, true, true);
			} catch (IOException ex) {
				LogManager.Instance.LogEngine.WriteException(ex);
				if (cleanFolder && Directory.Exists(folder)) {
					LogManager.Instance.LogEngine.WriteRawLine("Removing folder: " + folder);
					Directory.Delete(folder, true);
				}
				return null;
			}

			return newFolder;
		}

		/// <summary>
		/// Both swaps run even if the first fails, since &amp;= does not short-circuit. The result
		/// is true only when both succeed, and false for an argument that is not MySqlFiles.
		/// </summary>
		public override bool SwapFiles(DbFiles dbFiles)
		{
			MySqlFiles files = dbFiles as MySqlFiles;
			if (files == null) {
				return false;
			}
            
            bool status = true;
            status &= SwapFile(FullFilePath, files.FullFilePath);
			status &= SwapFolder(FullFolderFilePath, files.FullFolderFilePath);

			return status;
		}

		/// <summary>
		/// With removeFolder, the whole containing folder is deleted with everything in it;
		/// otherwise only this database's file and data folder go. An IOException is logged and
		/// gives false.
		/// </summary>
		public override bool RemoveFiles(bool removeFolder)
		{
			try {
				if (removeFolder) {
					LogManager.Instance.LogEngine.WriteRawLine("Removing folder: " + Folder);
					Directory.Delete(Folder, true);
				} else {
					LogManager.Instance.LogEngine.WriteRawLine("Removing File: " + FullFilePath);
					File.Delete(FullFilePath);
                    LogManager.Instance.LogEngine.WriteRawLine("Removing Folder: " + FullFolderFilePath);
                    Directory.Delete(FullFolderFilePath, true);
				}
			} catch (IOException ex) {
				LogManager.Instance.LogEngine.WriteException(ex);
				return false;
			}
			return true;
		}
		#endregion

        #region "Privat Methods"
        /// <summary>
        /// Both folder constants hold .SAJ, so every extension maps to .SAJ.
        /// </summary>
        private string GetFolderExtension(string extension){
            if (extension.ToLower() == CDATABASE_EXTENSION.ToLower()) {
                return FOLDER_EXTENSION;
            }
            return CFOLDER_EXTENSION;
        }
        #endregion
    }

}
