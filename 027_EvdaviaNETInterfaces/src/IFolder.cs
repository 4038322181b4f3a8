namespace Evdavia.NET.Interfaces
{
    /// <summary>
    /// Direct path 'object-specific' interface for an Evdavia Folder. 
    /// Used to access a Folder/Report hierarchy in an object-based manner.
    /// </summary>
    public interface IFolder
    {
        /// <summary>
        /// The collection of Reports held at this Folder level. 
        /// </summary>
        /// <value>
        /// The collection of Reports held at this Folder level.
        /// </value>
        ReportCollection Reports { get;  }
        /// <summary>
        /// Gets the collection of Published Reports.
        /// </summary>
        /// <value>
        /// The published reports.
        /// </value>
        ReportCollection PublishedReports { get;  }
        ReportCollection PublishedCubeReports { get;  }
        /// <summary>
        /// Gets the parent Repository object.
        /// </summary>
        /// <value>
        /// The Repository instance this Folder belongs to.
        /// </value>
        IRepository Repository { get;  }
        /// <summary>
        /// Gets the parent Application object.
        /// </summary>
        /// <value>
        /// The Application instance that this Folders Repository belongs to.
        /// </value>
        IApplication Application { get;  }
    }
}
