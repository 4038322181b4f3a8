/*
 * Describes an OLE DB database as a main file plus a workgroup file with the same base name in the
 * same folder, and copies, swaps or deletes the pair together. The constructor splits the path
 * into folder, base name and extension and picks the workgroup extension from it. So C:\db\co.sdb
 * pairs with C:\db\co.sdw, and C:\db\co.cdb with C:\db\co.cdw.
 */
using System;
using System.IO;

namespace Simply.Conversion.Verification
{
	class OleDbFiles : DbFiles
	{
		#region "Private Members"
		private const string DATABASE_EXTENSION   =  ".sdb";
		private const string WORKGROUP_EXTENSION  =  ".sdw";
		private const string CDATABASE_EXTENSION  =  ".cdb";
        private const string CWORKGROUP_EXTENSION =  ".cdw";

    	private string m_folder;
		private string m_fileName;
		private string m_extension;
		private string m_wgExtension;
		#endregion

		#region "Constructors"
		public OleDbFiles(string dbPath) : base(dbPath)
		{
			m_folder = Path.GetDirectoryName(dbPath);
			m_fileName = Path.GetFileNameWithoutExtension(dbPath);
			m_extension = Path.GetExtension(dbPath);
            m_wgExtension = GetWorkGroupExtension(m_extension);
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

		public string WgExtension
		{
			get { return m_wgExtension; }
		}

		public string FullFilePath
		{
			get	{ return Folder + Path.DirectorySeparatorChar + FileName + Extension; }
		}

        public string FullWgFilePath
        {
            get { return Folder + Path.DirectorySeparatorChar + FileName + WgExtension; }
        }
		#endregion

		#region "Overriden Members"
		/// <summary>
		/// Accepts .sdb or .cdb case-insensitively; workgroup extensions are not valid database
		/// paths.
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
		/// With cleanFolder, the target folder is emptied by deleting and recreating it; without
		/// it, the folder must already exist. The database file is copied before the workgroup
		/// file, so an IOException on the second leaves the first in place unless cleanFolder
		/// removes the folder. Null signals failure.
		/// </summary>
		public override DbFiles CopyToFolder(string folder, bool cleanFolder)
		{
			string path = folder + Path.DirectorySeparatorChar + FileName + Extension;
			OleDbFiles newFolder = new OleDbFiles(path);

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

				LogManager.Instance.LogEngine.WriteRawLine("Copying file \"" + FullWgFilePath + "\" to \"" + newFolder.FullWgFilePath + "\"");
				File.Copy(FullWgFilePath, newFolder.FullWgFilePath, true);
			} catch (IOException ex) {
				LogManager.Instance.LogEngine.WriteException(ex);
				if (cleanFolder) {
					LogManager.Instance.LogEngine.WriteRawLine("Removing folder: " + folder);
					Directory.Delete(folder, true);
				}
				return null;
			}

			return newFolder;
		}

		/// <summary>
		/// Each file is swapped with its counterpart. Both swaps run, and the result is true only
		/// if both succeed.
		/// </summary>
		public override bool SwapFiles(DbFiles dbFiles)
		{
			OleDbFiles files = dbFiles as OleDbFiles;
			if (files == null) {
				return false;
			}

			bool status = true;
			status &= SwapFile(FullFilePath, files.FullFilePath);
			status &= SwapFile(FullWgFilePath, files.FullWgFilePath);

			return status;
		}

		/// <summary>
		/// With removeFolder, the containing folder and all its content are deleted; otherwise only
		/// the two files are. An IOException is logged and gives false.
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
					LogManager.Instance.LogEngine.WriteRawLine("Removing File: " + FullWgFilePath);
					File.Delete(FullWgFilePath);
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
        /// Only .cdb, matched case-insensitively, selects .cdw; every other extension gets .sdw.
        /// </summary>
        private string GetWorkGroupExtension(string extension){
            if (extension.ToLower() == CDATABASE_EXTENSION.ToLower()) {
                return CWORKGROUP_EXTENSION;
            }
            return WORKGROUP_EXTENSION;
        }
        #endregion
    }
}
