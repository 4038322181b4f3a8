using System;
using System.Reflection;
using Simply.Extensions;
using Simply.Domain.Utility;
using System.Threading;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    #region Public Delegates
    public delegate void BlockUntilOpenHandler();
    #endregion

    /// <summary>
    /// Connection to a QuickBooks company file through the OfficeQ readers
    /// </summary>
    public class QuickBooksConnection
    {
        #region Constructor
        public QuickBooksConnection( string datafile )
        {
            // Get required OfficeQ version from all assemblies.
            Version version = Assembly.GetAssembly(typeof(Interop.OfficeQ6.ReaderClass)).GetName().Version;
            m_required_officeQ6_version = version.ToString();
            REQUIRED_OFFICEQ6_MAJOR_VERSION = version.Major;
            REQUIRED_OFFICEQ6_MINOR_VERSION = version.Minor;

            DataFile = datafile;
        }
        #endregion

        #region Private Members
        /// <summary>
        /// Helps get the reader in use
        /// </summary>
        private IReader m_reader    = null;

        private string m_dataFile   = null;

        /// <summary>
        /// The current version of the data base
        /// </summary>
        private string m_currentDatabaseVersion = null;

        private volatile bool m_isConnectionOpen = false;

        // Used by the BlockUntilOpen function...
        private static string m_blockFileName = null;
        private static volatile bool m_shouldBlockUntilOpen = false;

        private static string m_required_officeQ6_version = "";
        private static int REQUIRED_OFFICEQ6_MAJOR_VERSION = 0;
        private static int REQUIRED_OFFICEQ6_MINOR_VERSION = 0;
        #endregion

        #region Properties
        public string CurrentDatabaseVersion
        {
            get { return m_currentDatabaseVersion; }
            private set { m_currentDatabaseVersion = value; }
        }

        public IReader Reader
        {
            get { return m_reader;  }
            private set { m_reader = value; }
        }

        public string DataFile
        {
            get { return m_dataFile; }
            set
            {
                m_dataFile = value;

                if (m_reader != null)
                    m_reader.Dispose();

                m_reader = GetReader(m_dataFile);
            }
        }

        public bool IsOpen
        {
            get { return m_isConnectionOpen;  }
            private set { m_isConnectionOpen = value;  }
        }

        /// <summary>
        /// Should we be trying to block until the file can be opened?
        /// </summary>
        public static bool ShouldBlockUntilOpen
        {
            get { return m_shouldBlockUntilOpen; }
        }

        public static string REQUIRED_OFFICEQ6_VERSION
        {
          get { return m_required_officeQ6_version; }
        }
        #endregion

        #region Public Methods
        
        /// <summary>
        /// Tries to check the validity of the readerlibrary version based on the current database version.
        /// If the QBDB version is greater than the minimum specified version, then we need to check for the reader.
        /// </summary>
        /// <param name="actualVersion">An out variable which informs the actual version of the OQ6reader library</param>
        /// <returns>Indicates the validity of the reader version</returns>
        public bool ValidateReaderLibraryVersion(out string actualVersion)
        {
          int dbVersion = 0;
          bool retVal = true;
          bool getActualReaderVersion = false;

          actualVersion = string.Empty;

          try
          {
            dbVersion = Convert.ToInt32(this.m_currentDatabaseVersion);
            if (dbVersion >= QuickBooksVersion.NewDBStartYear)
            {
              getActualReaderVersion = true;
            }
            else if (this.m_currentDatabaseVersion.Equals(QuickBooksVersion.InUse))
            {
              getActualReaderVersion = true;
            }
            else if (this.m_currentDatabaseVersion.Equals(QuickBooksVersion.NoExist))
            {
              getActualReaderVersion = true;
            }
            else
            {
              getActualReaderVersion = false;
            }
          }
          catch (Exception)
          {
            if (this.m_currentDatabaseVersion.Equals(QuickBooksVersion.InUse))
            {
              getActualReaderVersion = true;
            }
            else if (this.m_currentDatabaseVersion.Equals(QuickBooksVersion.NoExist))
            {
              getActualReaderVersion = true;
            }
            else
            {
              getActualReaderVersion = false;
            }
          }


          if (getActualReaderVersion)
          {
            actualVersion = this.m_reader.Diagnose("dll_version");
            string[] actualVersionArray = actualVersion.Split(new char[] { '.' });

            // Compare the actual version in system with minimum required reader version
            if (Convert.ToInt32(actualVersionArray[0]) < REQUIRED_OFFICEQ6_MAJOR_VERSION
              || (Convert.ToInt32(actualVersionArray[0]) == REQUIRED_OFFICEQ6_MAJOR_VERSION
              && Convert.ToInt32(actualVersionArray[1]) < REQUIRED_OFFICEQ6_MINOR_VERSION))
            {
              retVal = false;
            }
          }

          return retVal;
        }

        /// <summary>
        /// Close the QB DB connection, in case it has been open
        ///
        /// This is a synchronous function
        /// </summary>
        public void Close()
        {
            if (m_isConnectionOpen && m_reader != null)
            {
                if (m_reader.IsStillCaching)
                {
                    throw new System.InvalidOperationException(SimplyLanguage.Instance.GetString("NET_ConvertQB", "NET_QBConv_CannotCloseConnect"));
                }

                m_reader.Dispose();
                m_isConnectionOpen = false;
            }
        }

        /// <summary>
        /// Blocks until the given file can be opened...this is an asynchronous call.
        /// 
        /// To call this function, you need to pass the filename and a delegate instance
        /// </summary>
        /// <param name="fileName"></param>
        /// <param name="handler"></param>
        public static void BlockUntilOpenAsync( string fileName, BlockUntilOpenHandler handler )
        {
            m_blockFileName = fileName;

            ThreadPool.QueueUserWorkItem(BlockUntilOpen, handler);
        }

        /// <summary>
        /// To end an active block until open request, call this function
        /// </summary>
        /// <param name="block">false - to stop ALL block until open calls</param>
        public static void EndBlockUntilOpen( bool block )
        {
            m_shouldBlockUntilOpen = block;
        }

        public bool SupportAllTransactions()
        {
            return m_reader is OfficeQ6Reader;
        }

        public bool NeedIIFData()
        {
            return !(m_reader is OfficeQ6Reader);
        }
        #endregion

        #region Instance Methods
        /// <summary>
        /// Returns the OfficeQ version that is used to open the current QuickBooks file.
        /// </summary>
        /// <param name="filename"></param>
        /// <returns></returns>
        protected string GetVersion(string filename)
        {
            string diagArg = "qbw_file_year;" + filename;
            Interop.OfficeQ6.IReader reader = new Interop.OfficeQ6.ReaderClass();
            string version = reader.Diag(ref diagArg);

            if (Char.IsDigit(version, 0))
            {
                version = version.Head(4);
            }

            reader.Done();
            reader = null;

            return version;
        }

        //Uses GetVersion and calls version retrieval based on files
        protected virtual IReader GetReader(string filename)
        {
            IReader      reader     = null;
            string diagResult = m_currentDatabaseVersion = GetVersion(filename);

            switch( diagResult )
            {
                case "NORECOG": throw new QuickBookFileFormatException( SimplyLanguage.Instance.GetString("NET_ConvertQB", "NET_QBConv_FileCorrupt"));

                case "1996":
                case "1997":
                case "1998":
                case "1999":
                case "2000":
                case "2001":
                case "2002":
                case "2003":
                case "2004":
                case "2005":    reader = new OfficeQReader(SimplyLanguage.Instance.GetString("NET_ConvertQB", "QBConv_Title"));
                    IsOpen = true;
                    break;

                //  All newer versions are still supported by OfficeQ6
                case "NOEXIST":
                case "NOSHARE":
                case "2006":    
                case "2007":    
                case "2008":
                case "2009":
                case "2010":
                case "2011":
                    if (diagResult == "NOEXIST" && filename != string.Empty)
                        throw new System.IO.FileNotFoundException("Filename " + filename + " not found");

                    if (diagResult == "NOSHARE")
                        m_currentDatabaseVersion = "In Use";

                    reader = new OfficeQ6Reader(SimplyLanguage.Instance.GetString("NET_ConvertQB", "QBConv_Title"));
                    IsOpen = (reader == null)? false : true;
                    break;

                default:        throw new QuickBookFileFormatException( string.Format( SimplyLanguage.Instance.GetString("NET_ConvertQB", "NET_QBConv_NoReader"), m_currentDatabaseVersion) );
            }

            return reader;
        }
        #endregion

        #region Private Static Methods
        /// <summary>
        /// Established to be run by another thread that tries to make a connection to the passed file until
        /// the m_shouldBlockUntilOpen is false or the connection is opened (if there is an instance through which
        /// a callback can be possible)
        /// </summary>
        /// <param name="state">We are assuming only one instance of the BlockUntilOpenHandler to be passed.</param>
        private static void BlockUntilOpen( object state )
        {
            BlockUntilOpenHandler state_ = (BlockUntilOpenHandler)state;

            m_shouldBlockUntilOpen = true;

            QuickBooksConnection qb;
            try
            {
                qb = new QuickBooksConnection(m_blockFileName);
            }
            catch (Exception)
            {
                m_shouldBlockUntilOpen = false;
                return;
            }

            while (qb.GetVersion(m_blockFileName) != "NOSHARE" && m_shouldBlockUntilOpen == true)
            {
                Thread.Sleep(2000);
            }

            qb.Close();

            if (m_shouldBlockUntilOpen == true && state_ != null && state_.GetInvocationList().Length > 0)
            {
                m_shouldBlockUntilOpen = false;

                state_();
            }
        }
        #endregion
    }
}
