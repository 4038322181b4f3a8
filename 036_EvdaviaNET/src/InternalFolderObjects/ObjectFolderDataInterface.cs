/*
 * Turns the repository's group records into Folder objects. GetFolders resolves the repository
 * path, builds a connection string from it and asks a CSAASGroup entity for its list.
 * GetFolderObjects then maps each returned group to a Folder that keeps the group's name and ID
 * and points back to the given parent.
 */
namespace Evdavia.NET.InternalFolderObjects
{
    using global::System;
    using global::System.Collections;

    using global::Evdavia.NET.Interfaces;
    using global::Evdavia.NET.InternalConnectivity;

    using global::FENVELIN;
    using global::GARMEFEN;

    /// <summary>
    /// this object is used as the data access layer used by folder objects for accessing repository folders
    /// </summary>
    internal static class ObjectFolderDataInterface
    {
        /// <summary>
        /// Gets the list of repository folders
        /// </summary>
        internal static ArrayList GetFolders(IEvdaviaObject caller, string CorePath)
        {
            string sRepository = RepositoryLocation.GetLocation(caller);
            CDataEntity de = null;

            de = new CSAASGroup(Connectivity.ConnectionString(sRepository));
            ArrayList Folders = null;
            Folders = de.GetListOf();

            return Folders;
        }

        internal static FolderCollection GetFolderObjects(EvdaviaObject Parent)
        {
            CSAASGroup TempGroup = null;
            FolderCollection Folders = new FolderCollection();
            Folder TempFolder = null;
            // Parent.Parent must be an Application, otherwise the cast throws InvalidCastException
            // before any query runs.
            ArrayList DataGroups = GetFolders(Parent, ((Application)Parent.Parent).CorePath);

            foreach (object item in DataGroups)
            {
                // Every element of the list is cast to CSAASGroup, so GetListOf has to return
                // group entities.
                TempGroup = (CSAASGroup)item;
                TempFolder = new Folder();
                TempFolder.Name = TempGroup.Name;
                // The numeric group ID is stored as a string; ObjectDataInterface.GetReports later
                // converts it back with Convert.ToInt64 when a Folder is the caller.
                TempFolder.ID = TempGroup.ID.ToString();
                TempFolder.Parent = (IEvdaviaObject)Parent;

                Folders.Add(TempFolder);
            }

            return Folders;
        }

    }
}
