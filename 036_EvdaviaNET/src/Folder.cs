using Evdavia.NET.InternalObjects;
using Evdavia.NET.Interfaces;
using FENVELIN;

namespace Evdavia.NET
{
    /// <summary>
    /// Represents a folder in Adform. This object exists within the Adform.Repositories[0].Folders collection which only apply on repositories of version 3.0 or higher.
    /// </summary>
    public class Folder : EvdaviaObject, IFolder
    {
        #region Implementation of IEvdaviaFolder
        
        /// <summary>
        /// Gets the repository container of the current object. 
        /// </summary>
        public IRepository Repository
        {
            get
            {
                if (Parent != null)
                {
                    return (IRepository)Parent; 
                }
                else
                {
                    return null; 
                }
            }
        }

        /// <summary>
        /// Gets the application container of the current object. 
        /// </summary>
        public IApplication Application
        {
            get
            {
                if (this.Repository != null)
                {
                    return this.Repository.Application;
                }
                else
                {
                    return null; 
                }
            }
        }

        /// <summary>
        /// Gets the collection of reports in this folder.
        /// </summary>
        public ReportCollection Reports
        {
            get
            {
                Application iApplication;

                iApplication = (Application)this.Parent.Parent;                

                ReportCollection coll = ObjectDataInterface.GetReportObjects(this, false, false, false, false);
                return coll;
            }
        }

        /// <summary>
        /// Gets the collection of published reports in this folder.
        /// </summary>
        public ReportCollection PublishedReports
        {
            get
            {
                Application iApplication;

                iApplication = (Application)this.Parent.Parent;

                ReportCollection coll = ObjectDataInterface.GetReportObjects(this, true, false, false, true);
                return coll;
            }
        }

        /// <summary>
        /// Gets the collection of published cube (composite) reports in this folder.
        /// </summary>
        public ReportCollection PublishedCubeReports
        {
            get
            {
                Application iApplication;

                iApplication = (Application)this.Parent.Parent;

                ReportCollection coll = ObjectDataInterface.GetReportObjects(this, true, true, false, true);
                return coll;
            }
        }

        #endregion Implementation of IEvdaviaFolder

    }
}
