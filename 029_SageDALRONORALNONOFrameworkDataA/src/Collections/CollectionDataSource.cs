using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Text;
using System.Threading;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.Common.Collections;

namespace Sage.DALRONO.RALNONO.Framework.DataAccess.Collections
{
    public abstract class CollectionDataSource : ICollectionDataSource, System.ICloneable
    {
        protected DbOperationContext m_operation = null;
        protected bool m_wantsAsyncFetch = false;

        protected abstract Type ItemType { get; }

        public abstract void LoadKeys(System.Collections.IList keys, EntityFilter filter);
        public abstract System.Collections.IEnumerable GetDataRange(System.Collections.ICollection keys);
        public abstract System.Collections.IEnumerable GetAllData(EntitySortOrder filter);
        public abstract object GetKey(object data);

        protected CollectionDataSource(bool async)
        {
            m_wantsAsyncFetch = async;
        }

        protected CollectionDataSource()
        {
        }

        protected virtual DbOperationContext Operation
        {
            get
            {
                if (m_operation == null)
                {
                    m_operation = DbManager.Instance.GetOperationContext(false);
                }

                return m_operation;
            }
        }

        public virtual bool SupportsAsyncFetch
        {
            [System.Diagnostics.DebuggerStepThrough()]
            get { return m_wantsAsyncFetch; }
        }

        public virtual KeyValuePairList LoadKeysAndRevisions(EntityFilter filter)
        {
            throw new NotImplementedException("This data source does not support filters");
        }

        public virtual void CreateNew(out object key, out object newObject)
        {
            newObject = Activator.CreateInstance(ItemType, null);
            key = GetKey(newObject);
        }

        public virtual Revision GetRevision(object data)
        {
            // This is just the default value.
            return NullRevision.Value;
        }

        public virtual void ReleaseOperation()
        {
            if (m_operation != null)
            {
                m_operation.Close();
                m_operation.Dispose();
                m_operation = null;
            }
        }

        public virtual object Clone()
        {
            return this.MemberwiseClone();
        }
    }    
}

namespace Sage.DALRONO.RALNONO.Framework.DataAccess.Collections
{
    public abstract class DHODataSource : CollectionDataSource
    {
        protected abstract EntityDLO DLO { get; }
        
        protected DHODataSource(bool async)
        {
            this.m_wantsAsyncFetch = async;
        }

        protected DHODataSource() : base()
        {
        }

        // These flags are use to make the DHODataSource support generating the where 
        //  clause properly when dealing with Details. However I would like a better solution
        //  to this.
        public virtual bool IsForNewParent { get { return false; } }
        public virtual bool HasAParent { get { return false; } }

        public override IEnumerable GetDataRange(ICollection keys)
        {
            try
            {
                this.Operation.Open();
                return DLO.LoadRange(keys, this.Operation);
            }
            finally
            {
                ReleaseOperation();
            }
        }

        public override IEnumerable GetAllData(EntitySortOrder filter)
        {
            try
            {
                this.Operation.Open();
                return DLO.LoadAll(filter, this.Operation);
            }
            finally
            {
                ReleaseOperation();
            }
        }

        public override object GetKey(object data)
        {
            EntityDHO dho = (EntityDHO)data;
            return dho.Key;
        }

        public override Revision GetRevision(object data)
        {
            EntityDHO dho = (EntityDHO)data;
            return dho.Revision;
        }

        public virtual void AppendToWhereClause(IDbCommand cmd, System.Text.StringBuilder builder, bool isFirstClause)
        {
            // Do nothing here. 
        }

        public virtual void BuildSelectKeysCommand(IDbCommand command, EntityFilter filter, string extraColumns)
        {
            string extraCols = string.Empty;
            if ((extraColumns != null) && extraColumns.Length > 0)
            {
                extraCols = ", " + extraColumns;
            }

            StringBuilder sb = new StringBuilder();
            int sbLength = sb.Length;

            this.DLO.AppendWhereClause(
                command,
                sb,
                filter,
                null,
                false,
                true);

            this.AppendToWhereClause(command, sb, sb.Length == sbLength);

            StringBuilder orderBySB = new StringBuilder();
            sbLength = orderBySB.Length;

            this.DLO.AppendOrderByClause(command, orderBySB, filter, null, false, true);

            command.CommandType = CommandType.Text;
            command.CommandText = EntityDLO.BuildSelectString(
                this.DLO.TableName,
                this.DLO.PrimaryKeyColumnNames + " " + extraCols,
                sb.ToString(),
                orderBySB.ToString(),
                -1 /* no restriction on returned rows */);
            
        }

        public override void LoadKeys(System.Collections.IList keys, EntityFilter filter)
        {
            // This line if here because DHOs cannot be properly queried for until they have a parent, because 
            //  have had to much refactoring.
            if (this.HasAParent == false || this.IsForNewParent == false)
            {
                // Load the keys into the list. 
                using (IDbCommand cmd = this.Operation.CreateCommand())
                {
                    BuildSelectKeysCommand(cmd, filter, "");


                    if (Logger.GlobalLog.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Operational))
                    {
                        Logger.GlobalLog.DebugFormat(LogCategory.Operational, "DHODataSource.LoadKeys is using query {0}", Helpers.DumpCommandAndParameters(cmd));
                    }

                    try
                    {
                        this.Operation.Open();
                        using (IDataReader reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                keys.Add(this.DLO.GetKeyFromReader(reader));
                            }
                        }
                    }
                    finally
                    {
                        this.ReleaseOperation();
                    }
                }
            }
        }

        public override KeyValuePairList LoadKeysAndRevisions(EntityFilter filter)
        {
            KeyValuePairList result = new KeyValuePairList();

            // This line is here because DHOs cannot be properly queried for until they have a parent, because 
            //  have had to much refactoring.
            if (this.HasAParent == false || this.IsForNewParent == false)
            {
                // Load the keys into the list. 
                using (IDbCommand cmd = this.Operation.CreateCommand())
                {
                    BuildSelectKeysCommand(cmd, filter, this.DLO.RevisionColumnNames);
                    try
                    {
                        this.Operation.Open();
                        using (IDataReader reader = cmd.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                KeyInfoBase key = this.DLO.GetKeyFromReader(reader);
                                Revision revision = null;
                                if (reader.FieldCount <= key.NumberOfColumnsInKey)
                                    revision = null;
                                else
                                    revision = this.DLO.GetRevisionFromReader(reader, key.NumberOfColumnsInKey);
                                result.Add(new Sage.DALRONO.RALNONO.Framework.Common.Collections.KeyValuePair(key, revision));
                            }
                        }
                    }
                    finally
                    {
                        this.ReleaseOperation();
                    }
                }
            }

            return result;
        }
    } // class DHODataSource

}

namespace Sage.DALRONO.RALNONO.Framework.DataAccess.Collections
{
    [Serializable()]
    public class EntityDHOList : KeyedDataList, ICollectionDataSource, System.ICloneable
    {
        public EntityDHOList(CollectionDataSource ds)
            : base((ICollectionDataSource)ds)
        {
        }

        public EntityDHO this[int index]
        {
            get
            {
                return this.ListInterface[index] as EntityDHO;
            }
            set
            {
                this.ListInterface[index] = value;
            }
        }

        public int Add(EntityDHO value)
        {
            Helpers.CheckForNullReference(value, "value");
            return this.ListInterface.Add(value);
        }

        public void Remove(EntityDHO value)
        {
            Helpers.CheckForNullReference(value, "value");
            this.ListInterface.Remove(value);
        }

        public int IndexOf(EntityDHO value)
        {
            Helpers.CheckForNullReference(value, "value");
            return this.ListInterface.IndexOf(value);
        }

        public virtual void CopyTo(EntityDHO[] array, int index)
        {
            this.ListInterface.CopyTo(array, index);
        }

        public void Insert(int index, EntityDHO value)
        {
            this.ListInterface.Insert(index, value);
        }

        // ICollectionDataSource Methods
        //

        void ICollectionDataSource.LoadKeys(IList keys, EntityFilter filter)
        {
            for (int x = 0; x < this.Data.Count; x++)
            {
                KeyValuePair pair = this.Data[x];
                object key = pair.Key;

                if (key != null)
                {
                    EntityDHO dho = pair.Value as EntityDHO;
                    if ((dho == null) || !(dho.IsDeleted))
                    {
                        keys.Add(key);
                    }
                }
            }

        }

        KeyValuePairList ICollectionDataSource.LoadKeysAndRevisions(EntityFilter filter)
        {
            throw new NotImplementedException("This data source does not support filters");
        }


        object ICollectionDataSource.GetKey(object data)
        {
            EntityDHO dho = data as EntityDHO;
            return dho.Key;
        }


        Revision ICollectionDataSource.GetRevision(object data)
        {
            EntityDHO dho = data as EntityDHO;
            return dho.Revision;
        }

        IEnumerable ICollectionDataSource.GetDataRange(ICollection keys)
        {
            object[] states = new object[keys.Count];
            int i = 0;
            foreach (KeyInfoBase key in keys)
            {
                states[i++] = KeyedDataListInterface.ReadItem(key);
            }
            return states;
        }

        IEnumerable ICollectionDataSource.GetAllData(EntitySortOrder filter)
        {
            IEnumerable returnValue = null;

            // We want to explicitly call this, because if we don't the default GetAllData will try to get
            //  all the keys if none are cached, which of course nobody wants.
            this.LoadAll(filter);

            try
            {
                s_loadingDataDirectly = true;
                
                returnValue = this.Data.Values;
            }
            finally
            {
                s_loadingDataDirectly = false;
            }
            
            return returnValue;
        }

        void ICollectionDataSource.CreateNew(out object key, out object newObject)
        {
            this.DataSource.CreateNew(out key, out newObject);

            // Add this to the list.
            this.Add(newObject as EntityDHO);
        }

        bool ICollectionDataSource.SupportsAsyncFetch
        {
            get
            {
                return ((ICollectionDataSource)this.DataSource).SupportsAsyncFetch;
            }
        }


        #region Extra methods

        public bool Contains(EntityDHO dho)
        {
            return this.ListInterface.Contains(dho);
        }

        public virtual void AcceptChanges()
        {
            if (this.Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Data))
            {
                this.Log.Debug(LogCategory.Data, "EntityDHOList is Accepting Changes");
            }

            ArrayList deleted = new ArrayList();

            // Mark all the loaded items as safe.
            foreach (EntityDHO dho in this.LoadedValues)
            {
                if (dho.IsDeleted)
                {
                    if (this.Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Data))
                    {
                        this.Log.DebugFormat(LogCategory.Data, "EntityDHO with key of {0} is deleted", dho.Key);
                    }

                    deleted.Add(dho);
                }
                else
                {
                    if (this.Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Data))
                    {
                        this.Log.DebugFormat(LogCategory.Data, "EntityDHO with key of {0} is accepted", dho.Key);
                    }

                    dho.IsUnchanged = true;
                }
            }

            // Take out the objects marked as deleted from this list.
            foreach (EntityDHO dho in deleted)
            {
                this.Remove(dho);
            }

            if (this.Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Data))
            {
                this.Log.DebugFormat(LogCategory.Data, "Removed {0} items and marked {1} items Unchanged", deleted.Count.ToString(), this.Count.ToString());
            }
        }

        public override bool Equals(object obj)
        {
            if (obj == null)
            {
                return false;
            }

            if (this.GetType() != obj.GetType())
            {
                return false;
            }

            EntityDHOList list = obj as EntityDHOList;

            if (this.Count != list.Count)
            {
                return false;
            }

            // Can't use ArrayList.Equals as Multi Dimensional ArrayList returns false
            // We want to call equals here to check the values in the DHO
            for (int i = 0; i < this.Count; i++)
            {
                if (!this.ListInterface[i].Equals(list.ListInterface[i]))
                {
                    return false;
                }
            }

            return true;
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        #region ICloneable Members

        public override object Clone()
        {
            EntityDHOList list = new EntityDHOList(((ICloneable)this.DataSource).Clone() as CollectionDataSource);

            list.CopyFrom(this);

            return list;
        }
        #endregion
        #endregion
    } // EntityDHOList
}

namespace Sage.DALRONO.RALNONO.Framework.DataAccess
{
    [Serializable]
    public abstract class DbManager
    {
        #region Members

        private ConnectionParameters m_defaultConnectionData = null;

        private System.Collections.Hashtable m_ConnectionData;

        private static DbManager s_Instance = null;

        static private Logger S_Log = null;

        // The default isolation level of all DbOperationContext objects that are created
        private static System.Data.IsolationLevel s_DefaultIsolationLevel = System.Data.IsolationLevel.ReadCommitted;

        #endregion // Members

        #region Abstract Method

        /// <summary>
        /// Creates an operation context on this thread from the default connection
        /// </summary>
        public abstract DbOperationContext GetOperationContext(bool openConnection);

        public abstract DbOperationContext GetOperationContext(bool openConnection, ConnectionParameters parameters);

        public abstract IDbDataAdapter CreateDataAdapter(IDbCommand selectCmd);

        /// <summary>
        /// Fill the dataAdapter with data from the DataBase.
        /// Any necessary errors arising from OdbcNestedTransaction problems are
        /// handled by the subclass.
        /// </summary>
        public abstract void FillDataAdapter(IDbDataAdapter theAdatper, DataSet theDataSet);

        /// <summary>
        /// Translates database exceptions in to DB License specific ones
        /// </summary>
        public abstract Exception TranslateDatabaseException(Exception exp);

        /// <summary>
        /// Some connection exceptions can be retried, this method allows the database manager to inspect the exception and determine if it should be retried.
        /// 
        /// Subclasses should handle the exception if it is a connection exception and return true of false appropriately. If subclasses do not handle the connection
        /// like this one, they should return false so that the exception is not handled improperly.
        /// </summary>
        /// <param name="e">An exception that was thrown when errors when initially trying to establish a connection.</param>
        /// <returns>Indicates if the exception was a connection exception that can be retried.</returns>
        public abstract bool HandleConnectionException(Exception e);

        /// <summary>
        /// Adds Extra information to the exception that was raised.
        /// </summary>
        /// <param name="e">The Exception to Add more information to.</param>
        /// <param name="o">An object to add to the exception should be a string.</param>
        public abstract void AddDatabaseExceptionExtraInfo(Exception e, object o);

        public abstract IDbDataParameter CreateParameter();

        public abstract IDbDataParameter CreateParameter(string parameterName, object value, DbType type, ParameterDirection direction);
        public abstract IDbDataParameter CreateParameter(string parameterName, object value, DbType type, ParameterDirection direction, int size);

        #endregion

        #region Con/Destructors

        protected DbManager()
        {
            m_ConnectionData = new Hashtable();
        }

        #endregion //Con/Destructors

               #region Properties

        public string DefaultDatabase
        {
            [System.Diagnostics.DebuggerStepThrough()]
            get
            {
                string val = null;
                if (this.m_defaultConnectionData != null)
                {
                    val = this.m_defaultConnectionData.Database;
                }

                return val;
            }
        }

        public string DefaultServer
        {
            [System.Diagnostics.DebuggerStepThrough()]
            get
            {
                string val = null;
                if (this.m_defaultConnectionData != null)
                {
                    val = this.m_defaultConnectionData.Server;
                }

                return val;
            }
        }

        public string DefaultUser
        {
            [System.Diagnostics.DebuggerStepThrough()]
            get
            {
                string val = null;
                if (this.m_defaultConnectionData != null)
                {
                    val = this.m_defaultConnectionData.User;
                }

                return val;
            }
        }

        public string DefaultPassword
        {
            [System.Diagnostics.DebuggerStepThrough()]
            get
            {
                string val = null;
                if (this.m_defaultConnectionData != null)
                {
                    val = this.m_defaultConnectionData.Password;
                }

                return val;
            }
        }

        protected  String DefaultConnectionString
        {
            get
            {
                if (m_defaultConnectionData == null)
                {
                    throw new System.InvalidOperationException("You must call SetDefaultDatabase before trying to use the default connection.");
                }
                return m_defaultConnectionData.ConnectionString;
            }
        }

        /// <summary>
        /// This method take a table name/column name/whatever to be used in an sql command
        /// and formats it to meet the standards for the current database type.
        /// </summary>
        /// <param name="identifier"></param>
        /// <returns></returns>
        public virtual String FormatIdentifier(string identifier)
        {
            string realIdentifier = identifier;
            if (realIdentifier == null)
            {
                realIdentifier = String.Empty;
            }

            // This method does not have to deal with embedded quotes inserted in the identifier string, since
            // SQL does not allow for any quotes, in our tables it does do some validation.
            return SQLStrings.SQL.IdentifierLeftQuote + realIdentifier + SQLStrings.SQL.IdentifierRightQuote;
        }

        /// <summary>
        /// This method take a table name/column name/whatever to be used in an sql command
        /// and formats it to meet the standards for the current database type.
        /// </summary>
        /// <param name="identifier"></param>
        /// <returns></returns>
        public virtual String FormatParameter(string identifier)
        {
            string realIdentifier = identifier;
            if (realIdentifier == null)
            {
                realIdentifier = String.Empty;
            }

            // This method does not have to deal with embedded quotes inserted in the identifier string, since
            // SQL does not allow for any quotes, in our tables it does do some validation.
            return SQLStrings.SQL.ParameterPrefix + realIdentifier;
        }


        #endregion //Properties

        #region Protected Methods
        protected virtual string BuildConnectionString(string serverName, string databaseName, string userName, string password)
        {
            return "";
        }

        protected virtual void BuildConnectionString(ConnectionParameters parameters)
        {
            return;
        }

        protected System.Collections.Hashtable ConnectionData
        {
            get
            {
                return m_ConnectionData;
            }
            set
            {
                m_ConnectionData = value;
            }
        }
        #endregion //protected methods

        #region Public Methods
        /// <summary>
        /// Creates an operation context from a cached set of connection parameters.
        /// </summary>
        /// <param name="openConnection"></param>
        /// <param name="parameterSetName"></param>
        /// <returns></returns>
        public DbOperationContext GetOperationContext(bool openConnection, string parameterSetName)
        {
            DbOperationContext returnVal = null;

            if (m_ConnectionData.ContainsKey(parameterSetName))
            {
                ConnectionParameters parameters = (ConnectionParameters)m_ConnectionData[parameterSetName];
                returnVal = this.GetOperationContext(openConnection, parameters);
            }

            return returnVal;
        }

        /// <summary>
        /// Caches a copy of the Parameters data for the db, replacing any set already cached under the same name.
        /// </summary>
        /// <param name="parameterSetName"></param>
        /// <param name="parameters"></param>
        public virtual void CacheConnectionParameterSet(string parameterSetName, ConnectionParameters parameters)
        {
            if (m_ConnectionData.ContainsKey(parameterSetName))
            {
                m_ConnectionData[parameterSetName] = parameters;
            }
            else
            {
                m_ConnectionData.Add(parameterSetName, parameters);
            }
        }

        public virtual void SetDefaultDatabase(ConnectionParameters parameters)
        {
            BuildConnectionString(parameters);

            // Cache the Default Database to be saved on Serilaizations
            this.CacheConnectionParameterSet("DEFAULT", parameters);

            m_defaultConnectionData = (ConnectionParameters)m_ConnectionData["DEFAULT"];
        }

        public virtual void ClearDefaultDatabase()
        {
            m_defaultConnectionData = null;

            // We do not currently clear out the ConnectionData, though I don't see a reason to do so -- time will tell.
        }

        /// <summary>
        /// Create an IDbdataparameter using this db managers command parameter object.
        /// </summary>
        /// <param name="parameterName"></param>
        /// <param name="value"></param>
        /// <param name="type"></param>
        /// <returns></returns>
        public IDbDataParameter CreateParameter(string parameterName, object value, DbType type)
        {
            return this.CreateParameter(parameterName, value, type, ParameterDirection.Input);
        }

        #endregion //Public methods

        #region Public Static Properties

        public static DbManager Instance
        {
            [System.Diagnostics.DebuggerStepThrough()]
            get
            {
                return (DbManager)s_Instance;
            }
        }

        /// <summary>
        /// Set the current DbManager up as a singleton so that all classes can conveniently access.
        /// </summary>
        /// <param name="instance"></param>
        protected static void SetSingleton(DbManager instance)
        {
            s_Instance = instance;
        }

        /// <summary>
        /// Clears out the singleton.
        /// </summary>
        public static void ClearSingleton()
        {
            s_Instance = null;
        }

        /// <summary>
        /// The default isolation level of all DbOperationContext objects that are created
        /// </summary>
        public static System.Data.IsolationLevel DefaultIsolationLevel
        {
            [System.Diagnostics.DebuggerStepThrough()]
            get
            {
                return s_DefaultIsolationLevel;
            }

            [System.Diagnostics.DebuggerStepThrough()]
            set
            {
                s_DefaultIsolationLevel = value;
            }
        }
        #endregion //PUBLIC STATIC PROPERTIES

        #region Private Static PROPERTIES

        static protected Logger MyLogger
        {
            get
            {
                if (S_Log == null)
                    S_Log = new Logger(typeof(DbManager));
                return S_Log;
            }
        }

        #endregion //PRIVATE STATIC PROPERTIES
    }
}

namespace Sage.DALRONO.RALNONO.Framework.DataAccess
{
    /// <summary>
    /// This type just contains the connection string and the required pieces that build it.
    /// </summary>
    /// <remarks>Don't refactor the name of this class even if it should be a different name. The type name is required to match what it is in vg for RDA.</remarks>
    public class ConnectionParameters
    {
        private string m_connectionString = null;
        private string m_server = null;
        private string m_database = null;
        private string m_user = null;
        private string m_password = null;

        public ConnectionParameters()
        {
            this.m_server = "";
            this.m_database = "";
            this.m_user = "";
            this.m_password = "";
            this.m_connectionString = "";
        }

        public ConnectionParameters(string server, string database, string user, string password)
        {
            this.m_server = server;
            this.m_database = database;
            this.m_user = user;
            this.m_password = password;
            this.m_connectionString = "";
        }

        #region Getter / Setter
        public string Server
        {
            get
            {
                return this.m_server;
            }

            set
            {
                this.m_server = value;
            }
        }

        public virtual String Database
        {
            get
            {
                return this.m_database;
            }

            set
            {
                this.m_database = value;
            }
        }

        public virtual String User
        {
            get
            {
                return this.m_user;
            }

            set
            {
                this.m_user = value;
            }
        }

        public virtual String Password
        {
            get
            {
                return this.m_password;
            }

            set
            {
                this.m_password = value;
            }
        }

        public virtual String ConnectionString
        {
            get
            {
                return this.m_connectionString;
            }
            set
            {
                this.m_connectionString = value;
            }
        }

        #endregion Getter / Setter

        #region Cloneable
        public virtual object Clone()
        {
            ConnectionParameters newParams = new ConnectionParameters();
            this.CopyTo(newParams);

            return newParams;
        }

        protected virtual void CopyTo(object newObj)
        {
            ConnectionParameters newParams = newObj as ConnectionParameters;
            if (newParams != null)
            {
                newParams.m_connectionString = this.m_connectionString;
                newParams.m_database = this.m_database;
                newParams.m_password = this.m_password;
                newParams.m_server = this.m_server;
                newParams.m_user = this.m_user;
            }
        }

        #endregion Cloneable
    }
}

namespace Sage.DALRONO.RALNONO.Framework.DataAccess
{
    /// <summary>
    /// This class is used to wrap all information related to a database connection. This will help us when a pooling
    /// IDbConnection class is implemented, because we will wrap it within our own class and can perform whatever cleanup
    /// we need to. That is why this class mostly wraps a reasonable set of IDbConnection functionality.
    /// </summary>
    public sealed class DbOperationContext : IDbConnection, IDbTransaction, IDisposable
    {
        private IDbConnection m_connection;
        private IDbTransaction m_transaction;
        private static int s_OpenConnectionCounter = 0;


        #region Interface Methods / Properties

        /// <summary>
        /// Wraps the given connection.
        /// </summary>
        /// <param name="connection"></param>
        public DbOperationContext(IDbConnection connection)
        {
            this.m_connection = connection;

            if (m_connection != null && m_connection.State == ConnectionState.Open)
            {
                System.Threading.Interlocked.Increment(ref s_OpenConnectionCounter);
            }
        }

        internal IDbConnection Connection
        {
            get
            {
                return this.m_connection;
            }
        }

        public bool IsOpen
        {
            get
            {
                if (this.m_connection == null)
                {
                    return false;
                }

                return (this.m_connection.State == ConnectionState.Open);
            }
        }

        public bool IsInATransaction
        {
            get
            {
                return !(this.m_transaction == null);
            }
        }

        /// <summary>
        /// Returns the number of OperationContexts that are open in the system.
        /// </summary>
        public static int OpenConnectionCount
        {
            get
            {
                return s_OpenConnectionCounter;
            }
        }

        /// <summary>
        /// Returns the time at which a connection was last closed.
        /// </summary>
        public static DateTime TimeConnectionClosed
        {
            get
            {
                return s_TimeConnectionClosed;
            }
        }

        /// <summary>
        /// Closes the IDbConnection 
        /// </summary>
        public void Close()
        {
            if (this.m_transaction != null)
            {
                try
                {
                    this.m_transaction.Rollback();
                }
                finally
                {
                    this.m_transaction.Dispose();
                    this.m_transaction = null;
                }
            }

            if (this.m_connection != null && this.m_connection.State == ConnectionState.Open)
            {
                this.m_connection.Close();
                s_TimeConnectionClosed = System.DateTime.Now;
                System.Threading.Interlocked.Decrement(ref s_OpenConnectionCounter);
            }
        }

        public void BeginTransaction()
        {
            if (Logger.GlobalLog.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Operational))
            {
                Logger.GlobalLog.Debug(LogCategory.Operational, "Starting transaction");
            }

            this.m_transaction = ((IDbConnection)this).BeginTransaction();
        }

        public void BeginTransaction(IsolationLevel level)
        {
            if (Logger.GlobalLog.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Operational))
            {
                Logger.GlobalLog.Debug(LogCategory.Operational, "Starting transaction");
            }

            this.m_transaction = ((IDbConnection)this).BeginTransaction(level);
        }

        public void AssociateCommandWithCurrentTransaction(IDbCommand cmd)
        {
            cmd.Transaction = m_transaction;
        }
        #endregion //Interface methods

        #region IDbConnection Implementation

        IDbTransaction IDbConnection.BeginTransaction()
        {
            return ((IDbConnection)this).BeginTransaction(DbManager.DefaultIsolationLevel);
        }

        IDbTransaction IDbConnection.BeginTransaction(IsolationLevel il)
        {
            if (this.m_transaction != null)
            {
                throw new System.InvalidOperationException("Cannot start a new transaction since you are already in a transaction.");
            }

            if (this.IsOpen == false)
            {
                this.Open();
            }

            m_transaction = m_connection.BeginTransaction(il);
            return m_transaction;
        }

        void IDbConnection.ChangeDatabase(string databaseName)
        {
            throw new System.InvalidOperationException("You cannot change the database.  You must create a new DbOperationContext to accomplish that.");
        }

        public ConnectionState State
        {
            get
            {
                return this.m_connection.State;
            }
        }

        string IDbConnection.ConnectionString
        {
            get
            {
                return this.m_connection.ConnectionString;
            }
            set
            {
                throw new System.InvalidOperationException("You cannot change the connection string.  You must create a new DbOperationContext to accomplish that.");
            }
        }

        public void Open()
        {
            if (this.m_connection.State != ConnectionState.Open)
            {
                this.m_connection.Open();
                System.Threading.Interlocked.Increment(ref s_OpenConnectionCounter);
            }
        }

        public string Database
        {
            get
            {
                return this.m_connection.Database;
            }
        }

        public int ConnectionTimeout
        {
            get
            {
                return this.m_connection.ConnectionTimeout;
            }
        }

        IDbConnection IDbTransaction.Connection
        {
            get
            {
                return this.m_connection;
            }
        }

        public IDbCommand CreateCommand()
        {
            IDbCommand cmd = this.m_connection.CreateCommand();
            cmd.Transaction = this.m_transaction;

            return cmd;
        }
        #endregion //IDbConnection Implementation
        #region Additional Implementation
        #region Creation methods

        public IDbCommand CreateCommand(string cmdText)
        {
            IDbCommand cmd = CreateCommand();
            cmd.CommandText = cmdText;
            cmd.CommandType = CommandType.Text;

            return cmd;
        }

        /// <summary>
        /// Creates a Db neutral dataAdapter from a new command.
        /// </summary>
        public IDbDataAdapter CreateDataAdapter()
        {
            IDbDataAdapter adapter = DbManager.Instance.CreateDataAdapter(this.CreateCommand());

            return adapter;
        }
        /// <summary>
        /// Creates a Db neutral dataAdapter from the selectSQLCmd given.
        /// </summary>
        public IDbDataAdapter CreateDataAdapter(string selectSQLCmd)
        {
            IDbDataAdapter adapter = DbManager.Instance.CreateDataAdapter(CreateCommand(selectSQLCmd));

            return adapter;
        }

        public IDbDataAdapter CreateDataAdapter(IDbCommand selectCmd)
        {
            selectCmd.Connection = this.Connection;
            IDbDataAdapter adapter = DbManager.Instance.CreateDataAdapter(selectCmd);

            return adapter;
        }

        #endregion //Creation methods

        public void Commit()
        {
            if (Logger.GlobalLog.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Operational))
            {
                Logger.GlobalLog.Debug(LogCategory.Operational, "Committing transaction");
            }

            if (this.m_transaction == null)
            {
                if (Logger.GlobalLog.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.Operational))
                {
                    Logger.GlobalLog.Error(LogCategory.Operational, "There was no transaction to commit");
                }
                throw new System.InvalidOperationException("There is no transaction to Commit()");
            }

            try
            {
                this.m_transaction.Commit();
            }
            finally
            {
                this.m_transaction.Dispose();
                this.m_transaction = null;
            }
        }

        public void FillDataAdapter(IDbDataAdapter theAdapter, DataSet theDataSet)
        {
            DbManager.Instance.FillDataAdapter(theAdapter, theDataSet);
        }

        /// <summary>
        /// Rolls back the data in the current transaction
        /// </summary>
        public void Rollback()
        {
            if (this.m_transaction == null)
            {
                if (Logger.GlobalLog.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.Operational))
                {
                    Logger.GlobalLog.Error(LogCategory.Operational, "There was no transaction to rollback");
                }

                throw new System.InvalidOperationException("There is no transaction to Rollback()");
            }

            try
            {
                this.m_transaction.Rollback();
            }
            finally
            {
                this.m_transaction.Dispose();
                this.m_transaction = null;
            }
        }

        public System.Data.IsolationLevel IsolationLevel
        {
            get
            {
              if (this.m_transaction == null)
              {
                return  System.Data.IsolationLevel.Unspecified;
              }
                return this.m_transaction.IsolationLevel;
            }
        }
        #endregion //Additional Implementation

        public void Dispose()
        {
            this.Close();
            if (m_connection != null)
            {
                m_connection.Dispose();
                m_connection = null;
            }
        }

        #region Private Data

        private static System.DateTime s_TimeConnectionClosed = System.DateTime.MinValue;
        #endregion
    }
}
