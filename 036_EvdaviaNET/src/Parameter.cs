using Evdavia.NET.Interfaces;
using FENVELIN;

namespace Evdavia.NET
{
    /// <summary>
    /// A report parameter. This object will only be available in Adform subclasses
    /// </summary>
    public class Parameter :EvdaviaObject, IParameter
    {
        public Parameter()
        {
        }

        #region Implementation of IEvdaviaParameter

        /// <summary>
        /// Gets the report container of the current object.
        /// </summary>
        public IReport Report
        {
            get
            {
                if (Parent != null)
                {
                    if (Parent is Report)
                    {
                        return (IReport)Parent;
                    }
                    else
                    {
                        return null; 
                    }
                }
                else
                {
                    return null; 
                }
            }
        }

        /// <summary>
        /// Gets the folder container of the current object.
        /// </summary>
        public IFolder Folder
        {
            get
            {
                IFolder currentFolder = null;

                if (this.Report != null)
                    if(this.Report.Folder != null)
                        if (this.Report.Folder is Folder)
                            currentFolder = (Folder)this.Report.Folder;

                return currentFolder;
            }
        }

        /// <summary>
        /// Gets the repository container of the current object.
        /// </summary>
        public IRepository Repository
        {
            get
            {
                IRepository currentRepository = null;

                if (this.Report != null)
                    if(this.Report.Repository != null)
                        if (this.Report.Repository is Repository)
                            currentRepository = (Repository)this.Report.Repository;

                return currentRepository;
            }
        }

        /// <summary>
        /// Gets the application container of the current object.
        /// </summary>
        public IApplication Application
        {
            get
            {
                IApplication currentApp = null;

                if (this.Report != null)
                    if (this.Report.Application != null)
                        if (this.Report.Application is Application)
                            currentApp = (Application)this.Report.Application;

                return currentApp;
            }
        }

        /// <summary>
        /// Gets or sets the parameter value.
        /// </summary>
        public object Value { get; set; }

        /// <summary>
        /// Gets the parameter default value.
        /// </summary>
        public object DefaultValue { get; set; }

        /// <summary>
        /// Gets the parameter ADO data type.
        /// </summary>
        public long DataType { get; set; }

        /// <summary>
        /// Gets the parameter ADO data type description.
        /// </summary>
        public string DataTypeDescription { get; set; }

        /// <summary>
        /// Returns true is there parameter has a lookup.
        /// </summary>
        public bool HasLookup { get; set; }

        /// <summary>
        /// Returns true is there parameter is a date lookup.
        /// </summary>
        public bool IsDateLookup { get; set; }

        /// <summary>
        /// Gets the possible parameter values.
        /// </summary>
        /// <returns>An array of objects that represent the possible parameter values.</returns>
        public object[] GetLookupData()
        {
            CData oData = new CData(_lookupConnectionString);

            return oData.GetDataArrayList(_lookupSQLStatement).ToArray();
        }

        private string _lookupConnectionString;
        private string _lookupSQLStatement;

        internal void SetLookupInfo(string lookupConnectionString, string lookupSQLStatement)
        {
            _lookupConnectionString = lookupConnectionString;
            _lookupSQLStatement = lookupSQLStatement;
        }

        #endregion Implementation of IEvdaviaParameter

    }
}
