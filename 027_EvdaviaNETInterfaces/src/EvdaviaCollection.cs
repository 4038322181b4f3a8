using System;
using System.Collections.ObjectModel; 
namespace Evdavia.NET.Interfaces
{
    /// <summary>
    /// Base Collection Class for Evdavia Entities - includes Repositories, Folders, 
    /// Reports, Parameters and Requests.
    /// This Base class will hold the items
    /// that are used in all of the evdavia collections.
    /// The reason for this derivitive of a KeyedCollection is
    /// to take the overhead of the Key requirement out of the 
    /// implementing code, and keep all the logic together
    /// for collection management in one place.
    /// KeyedCollection is used as it has some good code that
    /// enforces duplicate key resolution, and also includes a builtin
    /// indexer property that accepts a string, returning the instance of the object
    /// that is found with the specified key.
    /// These objects will be the storage devices for the entities.
    /// </summary>
    [Serializable]
    public class EvdaviaCollection : KeyedCollection<string, IEvdaviaObject>
    {
        /// <summary>
        /// Gets the key for the Implementing object in the collection.
        /// Used to integrate Comparison, finding and adding code from the
        /// base collection class.
        /// </summary>
        /// <param name="item">The item.</param>
        /// <returns></returns>
        protected override string GetKeyForItem(IEvdaviaObject item)
        {
            return item.ID;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="EvdaviaCollection"/> class.
        /// </summary>
        public EvdaviaCollection()
        {
        }
    }
    /// <summary>
    /// Wrapper for a typed <see cref="EvdaviaCollection"/>.
    /// Used for Repository Collections.
    /// </summary>
    [Serializable]
    public class RepositoryCollection : EvdaviaCollection
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="RepositoryCollection"/> class.
        /// </summary>
        public RepositoryCollection()
        {
        }
    }
    /// <summary>
    /// Wrapper for a typed <see cref="EvdaviaCollection"/>.
    /// Used for Report Collections.
    /// </summary>
    [Serializable]
    public class ReportCollection : EvdaviaCollection
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ReportCollection"/> class.
        /// </summary>
        public ReportCollection()
        {
        }
    }
    /// <summary>
    /// Wrapper for a typed <see cref="EvdaviaCollection"/>.
    /// Used for Folder Collections.
    /// </summary>
    [Serializable]
    public class FolderCollection : EvdaviaCollection
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="FolderCollection"/> class.
        /// </summary>
        public FolderCollection()
        {
        }
    }
    /// <summary>
    /// Wrapper for a typed <see cref="EvdaviaCollection"/>.
    /// Used for Request Collections.
    /// </summary>
    [Serializable]
    public class RequestCollection : EvdaviaCollection
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="RequestCollection"/> class.
        /// </summary>
        public RequestCollection()
        {
        }
    }
    /// <summary>
    /// Wrapper for a typed <see cref="EvdaviaCollection"/>.
    /// Used for Parameter Collections.
    /// </summary>
    [Serializable]
    public class ParameterCollection : EvdaviaCollection
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ParameterCollection"/> class.
        /// </summary>
        public ParameterCollection()
        {
        }
    }

    /// <summary>
    /// Wrapper for a typed <see cref="EvdaviaCollection"/>.
    /// Used for Tenant Collections.
    /// </summary>
    [Serializable]
    public class TenantCollection : EvdaviaCollection
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="TenantCollection"/> class.
        /// </summary>
        public TenantCollection()
        {
        }
    }
}
