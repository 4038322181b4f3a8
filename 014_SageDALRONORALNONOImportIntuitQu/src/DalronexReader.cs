using System;
using System.Collections.Specialized;
using System.Text;
using System.Threading;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    /// <summary>
    /// Base of the readers: what all of them share (options, caching in the background, the record
    /// representation); the reading itself is left to the reader over its library.
    /// A record is a string of fields, each written as '\u001E' + name + '\u001C' + value.
    /// </summary>
    public abstract class DalronexReader : IReader
    {
        private const char FieldSeparator = '\u001E';
        private const char ValueSeparator = '\u001C';

        private string m_applicationName = string.Empty;
        private volatile bool m_isStillCaching;

        #region Constructors
        protected DalronexReader() { }

        protected DalronexReader(string applicationName)
        {
            m_applicationName = applicationName;
        }
        #endregion

        #region Options
        /// <summary>
        /// Options every read starts with: the name of the application that reads.
        /// </summary>
        protected virtual string GetDefaultOptions()
        {
            return "AppName=" + m_applicationName;
        }

        protected string AddToDefaultOptions(string options)
        {
            if (string.IsNullOrEmpty(options))
                return GetDefaultOptions();
            return GetDefaultOptions() + ";" + options;
        }
        #endregion

        #region Reading Methods
        public abstract int SetOptions(string options);
        public abstract int CacheDatabase(string path, string options);
        public abstract int GetRecordCount(RepresentativeQBTables tableIdentifier);
        public abstract int FindRecordByKey(RepresentativeQBTables tableIdentifier, int key, ref string record, bool doBaseLine);
        public abstract int FindRecordByPosition(RepresentativeQBTables tableIdentifier, int index, ref string record);
        public abstract string GetColumnValue(string record, string column);
        public abstract string Diagnose(string operation);
        public abstract int GetColumnArrayCount(string column);
        public abstract string GetColumnArrayValue(string column, int index);
        public abstract bool IsDataAvaliable(RepresentativeQBTables entity);
        public abstract bool IsPayrollDataAvailable { get; }
        public abstract string ReaderName { get; }
        public abstract void Dispose();

        /// <summary>
        /// Caches the file on another thread and calls back once done, with the reader's result code
        /// and, on failure, the exception that code stands for.
        /// </summary>
        public virtual void CacheDatabaseAsync(string path, string options, CachingStatusHandler callback)
        {
            m_isStillCaching = true;
            ThreadPool.QueueUserWorkItem(delegate
            {
                CachingStatusEventArgs args = new CachingStatusEventArgs();
                try
                {
                    args.ResultCode = CacheDatabase(path, options);
                    if (args.ResultCode < 0)
                    {
                        args.Status = CachingStatus.Error;
                        args.Exception = DalroNexException.ComposeFromErrorCode(args.ResultCode);
                    }
                    else
                    {
                        args.Status = CachingStatus.Complete;
                        args.PercentComplete = 100;
                    }
                }
                catch (Exception e)
                {
                    args.Status = CachingStatus.Error;
                    args.Exception = e;
                }
                m_isStillCaching = false;
                if (callback != null)
                    callback(this, args);
            });
        }

        public bool IsStillCaching
        {
            get { return m_isStillCaching; }
        }
        #endregion

        #region Record representation
        public NameValueCollection ConvertRecordToMatrix(string record)
        {
            NameValueCollection collection = new NameValueCollection();
            if (string.IsNullOrEmpty(record))
                return collection;

            foreach (string field in record.Split(new char[] { FieldSeparator }, StringSplitOptions.RemoveEmptyEntries))
            {
                int separator = field.IndexOf(ValueSeparator);
                if (separator < 0)
                    collection.Add(field, string.Empty);
                else
                    collection.Add(field.Substring(0, separator), field.Substring(separator + 1));
            }
            return collection;
        }

        public void ConvertMatrixToRecord(NameValueCollection collection, ref string record)
        {
            StringBuilder builder = new StringBuilder();
            foreach (string name in collection.AllKeys)
            {
                builder.Append(FieldSeparator);
                builder.Append(name);
                builder.Append(ValueSeparator);
                builder.Append(collection[name]);
            }
            record = builder.ToString();
        }
        #endregion

        #region Handlers
        public string ApplicationName
        {
            get { return m_applicationName; }
            set { m_applicationName = value; }
        }
        #endregion
    }
}
