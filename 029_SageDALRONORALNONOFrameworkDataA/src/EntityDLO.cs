/*
 * Serves as the base class for per-table data-access objects. Derived classes supply the table
 * name, key columns, column lists, parameters and reader-to-DHO mapping through abstract and
 * virtual hooks. This class assembles parameterized SQL text for deletes, loads, saves, existence
 * counts and key navigation, and runs it on a caller-supplied DbOperationContext. The public entry
 * points (Delete, Load, Save, LoadRange, LoadAll, LoadChildrenOf) wrap the Internal methods and
 * pass any exception through DbManager translation: they rethrow it, return quietly or empty, or
 * throw the translated exception. Static helpers add or reuse command parameters and read typed
 * column values, mapping DBNull to defaults.
 */
using System;
using System.Text;
using System.Collections;
using System.Collections.Generic;
using System.Data;

using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.DataTypes;
using Sage.DALRONO.RALNONO.Framework.DataAccess.SQLStrings;

namespace Sage.DALRONO.RALNONO.Framework.DataAccess
{
    /// <summary>
    /// The Data Layer Object
    /// </summary>
    public abstract class EntityDLO
    {
        #region Properties

        /// <summary>
        /// The name of the table
        /// </summary>
        abstract public string TableName { get; }

        /// <summary>
        /// The name of the column used as the auto-generated revision
        /// </summary>
        abstract public string RevisionColumnNames { get; }

        /// <summary>
        /// The list of columns that comprise the primary key for the table
        /// </summary>
        public virtual string PrimaryKeyColumnNames
        {
            // The default key column list is the literal text "GUID". BuildSelectKeysCommand uses
            // this string verbatim as the start of its select list, so a derived class with a
            // different key must override it.
            get { return "GUID"; }
        }

        /// <summary>
        /// The default column(s) to order by. The alt. is to run with no order by which returns rows in performance order, which is probably
        /// not what the caller has in mind.
        /// </summary>
        protected virtual string DefaultOrderByColumns
        {
            // Null makes AppendOrderByClause emit no ORDER BY text when no sort order is supplied.
            // A non-null value is placed verbatim after a single space, so it must already be
            // valid column-list syntax.
            get { return null; }
        }

        /// <summary>
        ///  The name of the BO [assumption is that the DLO names are the same minus the DLO]
        /// </summary>
        protected virtual string BOName
        {
            get
            {
                // Uses the runtime type, so the name comes from the most derived class rather than
                // from EntityDLO.
                string boName = GetType().Name;
                // Names of three characters or fewer are returned unchanged; longer names lose
                // their last three characters. For example, "OrderDLO" (8 characters) gives
                // Substring(0, 5), which is "Order".
                if (3 < boName.Length)
                {
                    boName = boName.Substring(0, boName.Length - 3);
                }
                return boName;
            }
        }

        /// <summary>
        /// An optional raw condition. When it is non-empty, the load-all path of LoadRangeInternal
        /// appends it in parentheses after any filter text, and DoesAnyExist uses it as its whole
        /// WHERE condition. Key-based loads, deletes and key navigation never read it.
        /// </summary>
        protected virtual string WhereFilter
        {
            get { return null; }
        }

        /// <summary>
        /// Every instance method here logs through this property, except
        /// GetLastInsertedAutoIncrementID, which uses ClassLogger directly. Overriding it therefore
        /// redirects nearly all of this class's logging for one derived type.
        /// </summary>
        protected virtual Sage.DALRONO.RALNONO.Framework.Common.Logger Log
        {
            get { return ClassLogger; }
        }

        /// <summary>
        /// Backing store for MergeRule. Save(ref EntityDHO, DbOperationContext) reads it and
        /// forwards it to the overload that takes an explicit rule.
        /// </summary>
        private Sage.DALRONO.RALNONO.Framework.DataTypes.TableMergeRule m_mergeRule;
        /// <summary>
        /// Gets or sets the merge rule for rows in this table
        /// </summary>
        public Sage.DALRONO.RALNONO.Framework.DataTypes.TableMergeRule MergeRule
        {
            get { return m_mergeRule; }
            set { m_mergeRule = value; }
        }

        /// <summary>
        /// Indicates whether the primary key allows the auto-increment
        /// of an integer key value one column of the primary key.
        /// </summary>
        public virtual bool HasAutoIncrementKey
        {
            // When true, SaveInternal follows a successful group-0 insert of an added DHO with
            // GetLastInsertedAutoIncrementID. That call reads the generated id and hands it to
            // SetAutoIncrementIDField.
            get { return false; }
        }

        #endregion

        #region Concrete Methods that Depend on Abstract Methods

        /// <summary>
        /// Create an empty instance of a DHO corresponding to an extension
        /// to this DLO class.
        /// </summary>
        /// <returns></returns>
        abstract public EntityDHO CreateDHO();

        /// <summary>
        /// Creates a Key object that makes sense based on
        /// what's in the given set of data.
        /// </summary>
        /// <param name="reader">The IDataRecord with the key info in it</param>
        /// <returns></returns>
        abstract public KeyInfoBase GetKeyFromReader(IDataRecord reader);

        /// <summary>
        /// Creates a Revision object corresponding of the auto-generated
        /// revision column
        /// </summary>
        /// <param name="reader">The IDataRecord with the key info in it</param>
        /// <returns></returns>
        abstract public Revision GetRevisionFromReader(IDataRecord reader, int columnIndex);

        /// <summary>
        /// Returns the column names associated with a given key. If there is one column, the
        /// collection has one entry. If two columns, two entries, etc.
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        abstract protected string[] LookupKeyColumnNames(KeyInfoBase key);

        #endregion

        // Virtual methods that are useful on a DHO
        #region Virtual Methods Used for Partial DHOs
        virtual protected void AddInsertCommandParametersForDHO(EntityDHO baseDHO, IDbCommand command, DbOperationContext dbOperation, bool isReusingCmd)
        {
        }

        /// <summary>
        /// Empty hook for update SET parameters. SaveCommandForDHO calls it before
        /// AddUpdateWhereParametersForDHO on the same command, so these parameters always precede
        /// the WHERE parameters in command.Parameters.
        /// </summary>
        virtual protected void AddUpdateCommandParametersForDHO(int groupNumber, EntityDHO baseDHO, IDbCommand command, DbOperationContext dbOperation, bool isReusingCmd)
        {
        }

        /// <summary>
        /// Empty hook for the parameters of the update's WHERE condition, such as the key and
        /// revision values. It runs after the SET parameters have been added.
        /// </summary>
        virtual protected void AddUpdateWhereParametersForDHO(int groupNumber, EntityDHO baseDHO, IDbCommand command, DbOperationContext dbOperation, bool isReusingCmd)
        {
        }

        /// <summary>
        /// Empty hook that copies the columns of one group from the current row into the DHO. Every
        /// caller starts currentColumn at 0 and passes it by ref, so an override can advance it as
        /// it reads. The reading order must match the column order produced by SelectFieldsForGroup
        /// for the same group.
        /// </summary>
        virtual protected void FillDHOFromReader(int groupNumber, IDataRecord record, EntityDHO dho, ref int currentColumn)
        {
        }

        /// <summary>
        /// Builds the update text by formatting SQL.Update with the table name, the group's update
        /// columns and the where clause, as positional arguments in that order. With the base
        /// GetUpdateColumnsForGroup and GetWhereClause both returning empty strings, a derived
        /// class must override them or this method to get a usable statement.
        /// </summary>
        virtual protected void GetUpdateCommandForGroup(int groupNumber, out string sqlCommand, out CommandType commandType)
        {
            commandType = CommandType.Text;
            string sqlStr = SQL.Update;
            sqlCommand = string.Format(sqlStr, TableName, GetUpdateColumnsForGroup(groupNumber), GetWhereClause());
        }

        /// <summary>
        /// The base returns no condition text. It is consumed only by GetUpdateCommandForGroup.
        /// </summary>
        virtual protected string GetWhereClause()
        {
            return string.Empty;
        }

        /// <summary>
        /// The base returns no SET column text for any group.
        /// </summary>
        virtual protected string GetUpdateColumnsForGroup(int groupNumber)
        {
            return string.Empty;
        }

        /// <summary>
        /// The base returns an empty field list. AppendSelectClauseForLoad formats it into
        /// SQL.Select, so loads need an override that lists the columns FillDHOFromReader expects.
        /// </summary>
        virtual protected string SelectFieldsForGroup(int groupNumber)
        {
            return string.Empty;
        }

        /// <summary>
        /// Writes the select head first, so the WHERE and ORDER BY text appended later by the load
        /// methods follow it directly. The argument order (fields, then table) matches the order
        /// BuildSelectString uses for SQL.Select.
        /// </summary>
        virtual protected void AppendSelectClauseForLoad(int groupNumber, StringBuilder sqlCmd)
        {
            string sqlStr = SQL.Select;
            sqlCmd.AppendFormat(sqlStr, SelectFieldsForGroup(groupNumber), TableName);
        }

        /// <summary>
        /// Picks the clause shape from the first key's column count. A multi-column key gets just
        /// SQL.Where, and AppendKeyToWhereClause then adds one parenthesized AND group per key,
        /// joined by SQL.Or. A single-column key opens an SQL.In list on the first looked-up column
        /// name, with a bracket that AppendEndOfWhereClause closes. For example, two GUID keys give
        /// " SQL.Where GUID SQL.In (" + W0 + "," + W1 + ")".
        /// </summary>
        virtual protected void AppendStartOfWhereClause(StringBuilder sqlCmd, KeyInfoBase keyInfo)
        {
            if (1 < keyInfo.NumberOfColumnsInKey)
            {
                sqlCmd.AppendFormat(" {0} ", SQL.Where);
            }
            else
            {
                string[] columnNames = LookupKeyColumnNames(keyInfo);
                sqlCmd.AppendFormat(" {0} {1} {2} (", SQL.Where, columnNames[0], SQL.In);
            }
        }

        /// <summary>
        /// Adds one key's parameters to the command and, unless isReusingCmd is set, its text to
        /// sqlCmd. With isReusingCmd the text is assumed to exist already, and only freshly named
        /// parameters are added. isFirstKey is shared across calls for one statement and decides
        /// whether a separator is written.
        /// </summary>
        virtual protected void AppendKeyToWhereClause(StringBuilder sqlCmd, bool isReusingCmd, KeyInfoBase keyInfo, IDbCommand command, ref bool isFirstKey)
        {
            // Get the the parameter for the where clause
            IDbDataParameter[] paramArray = keyInfo.CreateDbParametersForKey();

            // Determine if this table has single column or multi-column primary key
            bool isMultiColumnKey = 1 < paramArray.Length;

            // The branch depends on the parameter count of this key, while the start and end
            // helpers use NumberOfColumnsInKey. Both must agree, or the brackets will not balance.
            if (!isMultiColumnKey)
            {
                // Deal with single column key
                if (isFirstKey)
                {
                    isFirstKey = false;
                }
                else
                {
                    // Only output format for the first time or when we're using a new command
                    if (!isReusingCmd)
                    {
                        sqlCmd.Append(",");
                    }
                }
                // Naming the parameter after the current parameter count keeps names unique within
                // the command. For example, if two parameters are already present, this one
                // becomes W2 before FormatParameter decorates it.
                string uniqueParmName = DbManager.Instance.FormatParameter("W" + command.Parameters.Count.ToString());

                if (!isReusingCmd)
                {
                    sqlCmd.Append(uniqueParmName);
                }
                IDbDataParameter param = paramArray[0];
                param.ParameterName = uniqueParmName;
                // The parameter is renamed before it is added, so the name in the SQL text and the
                // name on the parameter always match.
                command.Parameters.Add(param);
                return;
            }

            // Deal with ranges
            if (isFirstKey)
            {
                isFirstKey = false;
                if (!isReusingCmd)
                {
                    sqlCmd.Append("(");
                }
            }
            else
            {
                // Only output format for the first time or when we're using a new command
                if (!isReusingCmd)
                {
                    sqlCmd.AppendFormat(" {0} (", SQL.Or);
                }
            }

            // Deal with multi-column key
            string[] columnNames = LookupKeyColumnNames(keyInfo);
            // Column names and parameters are paired by position, so the key's
            // CreateDbParametersForKey must return values in the same order as
            // LookupKeyColumnNames. For example, a key on (A, B) gives "(A=W0 SQL.And B=W1)" on an
            // empty command; the next key gives " SQL.Or (A=W2 SQL.And B=W3)".
            int nameIndex = 0;
            foreach (IDbDataParameter param in paramArray)
            {
                // Insert the 'AND' in the WHERE clause if more than 1 key column
                if ((nameIndex != 0) && (!isReusingCmd))
                {
                    sqlCmd.AppendFormat(" {0} ", SQL.And);
                }

                string uniqueParmName = DbManager.Instance.FormatParameter("W" + command.Parameters.Count.ToString());
                // Only output string for the first time or when we're using a new command
                if (!isReusingCmd)
                {
                    sqlCmd.AppendFormat("{0}={1}", columnNames[nameIndex], uniqueParmName);
                }
                param.ParameterName = uniqueParmName;
                command.Parameters.Add(param);
                ++nameIndex;
            }
            // Only output format for the first time or when we're using a new command
            if (!isReusingCmd)
            {
                // Closes this key's group, matching the bracket opened above.
                sqlCmd.Append(")");
            }
        }

        /// <summary>
        /// Only single-column keys need a closing bracket here, because each multi-column group was
        /// already closed in AppendKeyToWhereClause.
        /// </summary>
        virtual protected void AppendEndOfWhereClause(StringBuilder sqlCmd, KeyInfoBase key)
        {
            // Only handle the non-reusable command case since this feature does not provide the parameterized query
            // to lessen the performance cost when creating the command and key collection.
            if (1 == key.NumberOfColumnsInKey)
            {
                sqlCmd.Append(")");
            }
        }

        /// <summary>
        /// Empty hook called immediately before ExecuteNonQuery in DeleteKeys and SaveInternal. For
        /// deletes, dho is null and groupNumber is 0.
        /// </summary>
        virtual protected void PreExecuteCommand(DbOperationType operation, EntityDHO dho, int groupNumber, DbOperationContext dbOperation, IDbCommand command)
        {
        }

        /// <summary>
        /// Empty hook called after ExecuteNonQuery, but only when the affected-row check has
        /// passed. A failed check throws first, so this hook never sees failed statements.
        /// </summary>
        virtual protected void PostExecuteCommand(DbOperationType operation, EntityDHO dho, int groupNumber, DbOperationContext dbOperation, IDbCommand command)
        {
        }

        /// <summary>
        /// Delete a collection of items.
        /// </summary>
        /// <param name="keyCollection">A collection of keys</param>
        virtual public void DeleteKeys(ICollection keyCollection)
        {
            // Opens its own operation context with GetOperationContext(true) and disposes it once
            // the delete finishes, whether it succeeds or throws.
            using (DbOperationContext dbOperation = DbManager.Instance.GetOperationContext(true))
            {
                DeleteKeys(keyCollection, dbOperation);
            }
        }

        /// <summary>
        /// Delete a collection of items.
        /// </summary>
        /// <param name="keyCollection">A collection of keys</param>
        /// <param name="dbOperation">The database operation context used for accessing the DBMS.</param>
        virtual public void DeleteKeys(ICollection keyCollection, DbOperationContext dbOperation)
        {
            // Builds a single DELETE statement covering every key, so the whole collection is
            // removed in one round trip.
            using (IDbCommand command = dbOperation.CreateCommand())
            {
                command.CommandType = CommandType.Text;
                StringBuilder sqlCmd = new StringBuilder();
                string sqlStr = SQL.DeleteFrom;
                // SQL.DeleteFrom is formatted with only the table name; the WHERE text is appended
                // after it.
                sqlCmd.AppendFormat(sqlStr, TableName);
                KeyInfoBase keyInfo = null;
                bool isFirstKey = true;
                // Each element is cast to KeyInfoBase by foreach. The clause shape is chosen from
                // the first key alone, so all keys are expected to have the same column structure.
                foreach (KeyInfoBase key in keyCollection)
                {
                    keyInfo = key;
                    if (isFirstKey)
                    {
                        AppendStartOfWhereClause(sqlCmd, key);
                    }
                    // isReusingCmd is false, so every key's text is written as well as its
                    // parameters.
                    AppendKeyToWhereClause(sqlCmd, false, key, command, ref isFirstKey);
                }
                // keyInfo now holds the last key, which decides whether the IN list is closed.
                AppendEndOfWhereClause(sqlCmd, keyInfo);

                command.CommandText = sqlCmd.ToString();
                if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Database))
                {
                    Log.DebugFormat(LogCategory.Database, "Deleting {0} {1}(s): {2}", keyCollection.Count.ToString(),
                                        GetType().Name, Helpers.DumpCommandAndParameters(command));
                }

                PreExecuteCommand(DbOperationType.Delete, null, 0, dbOperation, command);
                int countOfRowsAffected = command.ExecuteNonQuery();
                // The affected-row count must equal the number of keys. Any difference, such as
                // one key already deleted by someone else, raises ConcurrencyException before
                // PostExecuteCommand runs. A key listed twice deletes one row but counts twice, so
                // it also trips this check.
                if (countOfRowsAffected != keyCollection.Count)
                {
                    Log.Error(LogCategory.Exception, GetType().Name + " concurrency error");
                    Exception excpt = null;
                    // A RecordNotFoundException is attached as the inner exception only for a
                    // single-key delete, where the missing key is known. For several keys the
                    // inner exception stays null.
                    if (keyCollection.Count == 1)
                    {
                        // ICollection has no indexer, so the loop takes its only element and
                        // breaks.
                        foreach (KeyInfoBase key in keyCollection)
                        {
                            excpt = new RecordNotFoundException(key.ToString(), "The record with the given key does not exist.");
                            break;
                        }
                    }
                    throw new ConcurrencyException(GetType().Name + " item to be deleted was not found", excpt);
                }
                PostExecuteCommand(DbOperationType.Delete, null, 0, dbOperation, command);
            }
        }

        /// <summary>
        /// Delete this item by key.
        /// </summary>
        /// <param name="keyInfo">the key for the row to delete</param>
        virtual protected void DeleteInternal(KeyInfoBase keyInfo, DbOperationContext dbOperation)
        {
            // Wraps the key in a one-element array, so a missing row surfaces as the
            // ConcurrencyException from DeleteKeys.
            DeleteKeys(new KeyInfoBase[] { keyInfo }, dbOperation);
        }


        /// <summary>
        /// Takes no group number because inserts are only issued for group 0. GetInsertColumns
        /// fills the column-name and parameter-text builders, and SQL.Insert is formatted with the
        /// table, the columns and the parameter text, in that order.
        /// </summary>
        virtual protected void GetInsertCommandForGroup(out string sqlCommand,
                                            out CommandType commandType)
        {
            commandType = CommandType.Text;

            StringBuilder sbColumnNames = new StringBuilder();
            StringBuilder sbSqlStr = new StringBuilder();
            GetInsertColumns(sbColumnNames, sbSqlStr);
            sqlCommand = string.Format(SQL.Insert, TableName, sbColumnNames.ToString(), sbSqlStr.ToString());
        }

        /// <summary>
        /// Empty in the base, which leaves both builders empty; a derived class must override it
        /// for inserts to work.
        /// </summary>
        virtual protected void GetInsertColumns(StringBuilder columnNames, StringBuilder paramStr)
        {
        }


        /// <summary>
        /// Similar to LoadInternal() but does not return anything--sets dho to groupNumber
        /// as a side effect. Used to update all the fields not loaded by the Load() method. Typical use is for
        /// something that has a whole lot of derived data that's only valuable sometimes.
        ///
        /// This is virtual because not all tables have a simple key structure
        /// </summary>
        virtual public void LoadDelayLoadedFields(EntityDHO dho, int groupNumber)
        {
            // Opens and disposes its own operation context around the context-taking overload.
            using (DbOperationContext dbOperation = DbManager.Instance.GetOperationContext(true))
            {
                LoadDelayLoadedFields(dho, groupNumber, dbOperation);
            }
        }

        /// <summary>
        /// Loads one delay-loaded group for an existing DHO, identified by dho.Key, using the same
        /// start, append and end WHERE sequence as the range loads.
        /// </summary>
        virtual public void LoadDelayLoadedFields(EntityDHO dho, int groupNumber, DbOperationContext dbOperation)
        {
            // The open-connection check runs before the DHO is touched, so a closed context leaves
            // the DHO unchanged.
            if (!(dbOperation.IsOpen))
            {
                Log.Error(LogCategory.Exception, "Connection is not open");
                throw new InvalidOperationException("The connection must already be open");
            }

            // Load up our BO
            dho.InitializeDelayLoadGroup(groupNumber);

            // build up the select statement
            StringBuilder sqlCmd = new StringBuilder();

            // start off with the cmd to do a "select <datafield> from <table>" - only the fields relevant to the group
            AppendSelectClauseForLoad(groupNumber, sqlCmd);

            // get the where clause based on ID
            using (IDbCommand command = dbOperation.CreateCommand())
            {

                // now add the extra comparison
                KeyInfoBase key = dho.Key;
                // The key comes from the DHO itself, so a DHO with an unset key matches nothing.
                AppendStartOfWhereClause(sqlCmd, key);
                bool isFirstKey = true;
                AppendKeyToWhereClause(sqlCmd, false, key, command, ref isFirstKey);
                AppendEndOfWhereClause(sqlCmd, key);

                command.CommandText = sqlCmd.ToString();
                command.CommandType = CommandType.Text;

                if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Database))
                {
                    Log.DebugFormat(LogCategory.Database, "Loading {0}: {1}", GetType().Name,
                        Helpers.DumpCommandAndParameters(command));
                }

                // now try and read in one of these bad boys
                CommandBehavior cmdBehaviors = CommandBehavior.SingleResult | CommandBehavior.SingleRow;
                // SingleRow is requested because a single key can match at most one row.
                using (IDataReader reader = command.ExecuteReader(cmdBehaviors))
                {
                    try
                    {
                        // When no row comes back, the group is initialized but not marked loaded,
                        // and no exception is raised. Save will therefore skip this group.
                        if (reader.Read())
                        {
                            // Fill this DHO with data from the stream
                            int currentColumn = 0;
                            // Fills only this group's columns, starting from column 0 of the
                            // narrowed select.
                            FillDHOFromReader(groupNumber, reader, dho, ref currentColumn);

                            // mark this DHO group loaded
                            dho.MarkGroupAsLoaded(groupNumber);
                        }

                    }
                    finally
                    {
                        if (reader != null)
                        {
                            reader.Dispose();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Loads through LoadRangeInternal with a one-key array. An empty result throws
        /// RecordNotFoundException carrying the key text; otherwise the first DHO is returned.
        /// </summary>
        virtual protected EntityDHO LoadInternal(KeyInfoBase keyInfo, DbOperationContext dbOperation)
        {
            ICollection dhoCollection = LoadRangeInternal(new KeyInfoBase[] { keyInfo }, dbOperation, null);
            if (null == dhoCollection || dhoCollection.Count < 1)
            {
                if (Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
                {
                    Log.ErrorFormat(LogCategory.Exception, "{0} not found", GetType().Name);
                }

                throw new RecordNotFoundException(keyInfo.ToString(), "Given key does not exist.");
            }
            // get the first one, we should only be loaded one anyway
            EntityDHO item = null;
            // The result is a list, but only its first item is taken. With a unique key, at most
            // one row is expected.
            foreach (EntityDHO tmpitem in dhoCollection)
            {
                item = tmpitem;
                break;
            }
            return item;
        }

        /// <summary>
        /// Returns a new DHO per matching row, filled with group 0. A null keys argument means
        /// every row, narrowed by an EntityFilter order and by WhereFilter. An empty collection
        /// returns an empty list without a query. Otherwise, the keys become the WHERE clause. In
        /// all cases order can add an ORDER BY.
        /// </summary>
        virtual protected List<EntityDHO> LoadRangeInternal(ICollection keys,
            DbOperationContext dbOperation, EntitySortOrder order)
        {
            // The open check runs before the empty-key shortcut, so even an empty request needs an
            // open context.
            if (!(dbOperation.IsOpen))
            {
                Log.Error(LogCategory.Exception, "Connection is not open");
                throw new InvalidOperationException("The connection must already be open");
            }

            List<EntityDHO> itemList = new List<EntityDHO>();

            // Handle request for no items size is set to zero
            if (null != keys  && 0 == keys.Count)
            {
                return itemList;
            }

            // Else! Going to have to grab database info from the data store - this is a DB I/O
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Performance))
            {
                Log.DebugFormat(LogCategory.Performance, "Loading {0} {1}s", (keys == null) ? "all" : keys.Count.ToString(), GetType().Name);
            }

            // Create the database connection and prepare the items to be loaded (i.e. use the appropriate columns from the database)
            StringBuilder sqlCmd = new StringBuilder();
            // Collects the filter text for the load-all path, then is cleared and reused for the
            // ORDER BY text.
            StringBuilder whereText = new StringBuilder();
            // Only group 0's columns are selected, so delay-loaded groups stay unloaded.
            AppendSelectClauseForLoad(0, sqlCmd);
            using (IDbCommand command = dbOperation.CreateCommand())
            {
                // Build up the rest of the command with the appropriate condition from the keys
                if (null != keys && 0 != keys.Count)
                {
                    // firstKey both marks the first iteration and chooses the clause shape used by
                    // the start and end helpers.
                    KeyInfoBase firstKey = null;
                    bool isFirstKey = true;
                    foreach (KeyInfoBase key in keys)
                    {
                        if (null == firstKey)
                        {
                            firstKey = key;
                            AppendStartOfWhereClause(sqlCmd, firstKey);
                        }

                        AppendKeyToWhereClause(sqlCmd, false, key, command, ref isFirstKey);
                    }
                    AppendEndOfWhereClause(sqlCmd, firstKey);
                }
                else
                {
                    // Only an EntityFilter contributes filter text; a plain EntitySortOrder
                    // affects only ORDER BY. The base AppendWhereClause writes nothing when dho is
                    // null, so text appears here only if a derived class overrides it.
                    if ((null != order) && (order is EntityFilter))
                    {
                        this.AppendWhereClause(command, whereText, order, null, false, false);
                    }
                    if (WhereFilter != null && 0 < WhereFilter.Length)
                    {
                        // SQL.And is inserted only when filter text already exists. For example,
                        // filter text X and WhereFilter Y give "X SQL.And (Y)", while Y alone
                        // gives " (Y)" with an empty connector.
                        string and = "";
                        if (0 < whereText.Length)
                        {
                            and = SQL.And;
                        }
                        whereText.AppendFormat(" {0} ({1})", and, WhereFilter);
                    }
                    if (0 < whereText.Length)
                    {
                        sqlCmd.AppendFormat(" {0} {1}", SQL.Where, whereText);
                    }
                }

                // Build up the end of the command based more on the parms - note either of these
                // could result in nothing showing up, even though the user could have set them to non-default values
                whereText.Length = 0;
                // The ORDER BY is built with dho null and moving forward, so sort directions are
                // used as given, or DefaultOrderByColumns applies when order has no sort.
                this.AppendOrderByClause(command, whereText, order, null, false, true);
                if (0 < whereText.Length)
                {
                    sqlCmd.AppendFormat(" {0} {1}", SQL.OrderBy, whereText);
                }
                // Finally, do it
                command.CommandText = sqlCmd.ToString();
                command.CommandType = CommandType.Text;
                if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Database))
                {
                    Log.DebugFormat(LogCategory.Database, "Loading {0}: {1}", GetType().Name,
                        Helpers.DumpCommandAndParameters(command));
                }

                CommandBehavior cmdBehaviors = CommandBehavior.SingleResult;
                // SingleRow is added only for exactly one key. The load-all path and multi-key
                // loads read every row.
                if (keys != null && 1 == keys.Count)
                {
                    cmdBehaviors |= CommandBehavior.SingleRow;
                }
                using (IDataReader reader = command.ExecuteReader(cmdBehaviors))
                {
                    try
                    {
                        while (reader.Read())
                        {
                            // CreateDHO gives a fresh, typed DHO for each row, so no instance is
                            // shared between rows.
                            EntityDHO dho = CreateDHO();
                            int currentColumn = 0;
                            
							// Fill this DHO with data from the stream
                            FillDHOFromReader(0, reader, dho, ref currentColumn); 
							// Assuming group 0 is the only group that needs to be loaded here. 
							// Breaking the method here and creating a new method FillDHOFromReader to reuse.
							
							// Save this DHO to our return collection
                            itemList.Add(dho);
                        }
                    }
                    finally
                    {
                        if (reader != null)
                        {
                            reader.Dispose();
                        }
                    }
                }
            }

            return itemList;
        }

        /// <summary>
        /// Loads rows whose columns equal the parent key's values. columnNames[i] pairs with the
        /// i-th parent parameter, so it needs at least as many entries as parentKey produces, in
        /// the same order. For example, a two-value parent with columns {"PA", "PB"} yields "
        /// SQL.Where PA=P0 SQL.And PB=P1". Unlike the other load paths, no open-connection check is
        /// made here.
        /// </summary>
        virtual protected List<EntityDHO> LoadChildrenOfInternal(KeyInfoBase parentKey, string[] columnNames, DbOperationContext dbOperation)
        {
            List<EntityDHO> itemList = new List<EntityDHO>();

            // Create the database connection and prepare the items to be loaded (i.e. use the appropriate columns from the database)
            using (IDbCommand command = dbOperation.CreateCommand())
            {
                StringBuilder sqlCmd = new StringBuilder();
                if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Performance))
                {
                    Log.DebugFormat(LogCategory.Performance, "Loading {0} matching parent={1}", GetType().Name, parentKey.ToString());
                }
                this.AppendSelectClauseForLoad(0, sqlCmd); // fixed at zero

                // Build up the rest of the command with the appropriate condition from the keys
                IDbDataParameter[] parameterList = parentKey.CreateDbParametersForKey();
                bool isFirstParm = true;
                foreach (IDbDataParameter parm in parameterList)
                {
                    sqlCmd.Append(" ");
                    if (isFirstParm)
                    {
                        isFirstParm = false;
                        sqlCmd.Append(SQL.Where);
                    }
                    else
                    {
                        sqlCmd.Append(SQL.And);
                    }
                    // The parameter count is read before the add, so names and column indexes both
                    // step 0, 1, 2 in step with each other.
                    string uniqueParmName = DbManager.Instance.FormatParameter("P" + command.Parameters.Count.ToString());
                    sqlCmd.AppendFormat(" {0}={1}", columnNames[command.Parameters.Count], uniqueParmName);
                    parm.ParameterName = uniqueParmName;
                    command.Parameters.Add(parm);
                }

                StringBuilder orderByText = new StringBuilder();
                // With filter and dho null, only DefaultOrderByColumns can order the children.
                AppendOrderByClause(command, orderByText, null, null, false, true);
                if (0 < orderByText.Length)
                {
                    sqlCmd.AppendFormat(" {0} {1}", SQL.OrderBy, orderByText);
                }

                // Finally, do it
                command.CommandText = sqlCmd.ToString();
                command.CommandType = CommandType.Text;
                if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Database))
                {
                    Log.DebugFormat(LogCategory.Database, "Loading {0}: {1}",
                        GetType().Name, Helpers.DumpCommandAndParameters(command));
                }

                // No CommandBehavior is passed, so every matching row is read.
                using (IDataReader reader = command.ExecuteReader())
                {
                    try
                    {
                        while (reader.Read())
                        {
                            // Construct the very specific DHO
                            EntityDHO dho = CreateDHO();
                            int currentColumn = 0;

                            // Fill this DHO with data from the stream
                            FillDHOFromReader(0, reader, dho, ref currentColumn); //Assuming group 0 is the only group that needs to be loaded here. Breaking the method here and creating a new method FillDHOFromReader to reuse.

                            // Save this DHO to our return collection
                            itemList.Add(dho);
                        }
                    }
                    finally
                    {
                        if (reader != null)
                        {
                            reader.Dispose();
                        }
                    }
                }
                // Returning inside the using block still disposes the command before the list
                // reaches the caller.
                return itemList;
            }
        }

        /// <summary>
        /// Empty hook for linking a child DHO to its parent; the base does nothing.
        /// </summary>
        virtual public void ResolveParentRelationships(EntityDHO parent, EntityDHO child)
        {
        }

        /// <summary>
        /// Chooses an insert only for an added DHO at group 0. Every other case, including later
        /// groups of an added DHO, gets the update form with SET and then WHERE parameters. The
        /// command is created here and returned undisposed, so the caller owns it.
        /// </summary>
        virtual protected IDbCommand SaveCommandForDHO(int groupNumber, EntityDHO dho, DbOperationContext dbOperation)
        {
            // establish the type of save to perform; this determines the type of save to perform
            string commandText;
            CommandType commandType;
            IDbCommand command = dbOperation.CreateCommand();
            if (dho.IsAdded && 0 == groupNumber)
            {
                GetInsertCommandForGroup(out commandText, out commandType);
                command.CommandText = commandText;
                command.CommandType = commandType;
            }
            else
            {
                GetUpdateCommandForGroup(groupNumber, out commandText, out commandType);
                command.CommandText = commandText;
                command.CommandType = commandType;
            }

            // Check the data and add parms to command
            if (dho.IsAdded && 0 == groupNumber)
            {
                // creating for the first time
                AddInsertCommandParametersForDHO(dho, command, dbOperation, false);
            }
            else
            {
                // we're updating - note, if we're updating, we pass groupNumber as well
                AddUpdateCommandParametersForDHO(groupNumber, dho, command, dbOperation, false);
                AddUpdateWhereParametersForDHO(groupNumber, dho, command, dbOperation, false);
            }

            return command;
        }

        /// <summary>
        /// Saves one group. The operation type comes from IsAdded alone, so a later group of an
        /// added DHO reaches the hooks as Insert even though its SQL is an update.
        /// </summary>
        virtual protected void SaveInternal(int groupNumber, EntityDHO dho, DbOperationContext dbOperation)
        {
            IDbCommand command = SaveCommandForDHO( groupNumber, dho, dbOperation );

            int rowsAffected;
            DbOperationType operation = DbOperationType.Update;
            if (dho.IsAdded)
            {
                operation = DbOperationType.Insert;
            }
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Database))
            {
                Log.DebugFormat(LogCategory.Database, "Saving {0}: {1}", dho.GetType().Name,
                    Helpers.DumpCommandAndParameters(command));
            }

            PreExecuteCommand(operation, dho, groupNumber, dbOperation, command);

            rowsAffected = command.ExecuteNonQuery();

            // If we save nothing upon an update :-( then its either a lock exception
            // or a non-existant record; either case is good to throw an exception
            if (rowsAffected != 1)
            {
                bool entityExists = DoesEntityExist(dho.Key, dbOperation);
                Exception innerExcep = null;
                if (!entityExists)
                {
                    innerExcep = new RecordNotFoundException(dho.Key.ToString(), "The record with the given key does not exist.");
                }
                else
                {
                    innerExcep = new StaleRecordException("The record has been updated by another user.");
                }

                if (Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
                {
                    Log.ErrorFormat(LogCategory.Exception, "{0} concurrency error", dho.GetType().Name);
                }

                throw new MergeRequiredException("Merge Required! " + dho.GetType().Name + " cannot be saved", innerExcep);
            }

            PostExecuteCommand(operation, dho, groupNumber, dbOperation, command);

            // Runs after PostExecuteCommand and only for group 0 of an added DHO, so the generated
            // id is read right after the insert on the same context.
            if (HasAutoIncrementKey && dho.IsAdded && 0 == groupNumber)
            {
                this.GetLastInsertedAutoIncrementID(dho, dbOperation);
            }
        }

        /// <summary>
        /// Empty hook that receives the id read by GetLastInsertedAutoIncrementID. It must be
        /// overridden for the id to reach the DHO.
        /// </summary>
        virtual protected void SetAutoIncrementIDField(EntityDHO dho, int ID)
        {
        }

        /// <summary>
        /// Reads the last generated id with SELECT last_insert_id() on the same context as the
        /// insert. DBNull means no id and leaves the DHO untouched. Convert.ToInt32 throws for
        /// values outside int range, and that exception goes through the same translation as any
        /// database error.
        /// </summary>
        protected void GetLastInsertedAutoIncrementID(EntityDHO dho, DbOperationContext dbOperation)
        {
            using (IDbCommand command = dbOperation.CreateCommand("SELECT last_insert_id();"))
            {
                command.CommandType = CommandType.Text;
                object lastIdValue = null;
                try
                {
                    lastIdValue = command.ExecuteScalar();
                    if (lastIdValue == System.DBNull.Value)
                    {
                        lastIdValue = null;
                    }
                    if (null != lastIdValue)
                    {
                        int iD = System.Convert.ToInt32(lastIdValue);
                        this.SetAutoIncrementIDField(dho, iD);
                    }
                }
                catch (Exception e)
                {
                    if (ClassLogger.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
                    {
                        ClassLogger.ErrorFormat(LogCategory.Exception, "Exception caught while running SELECT query: " + command.CommandText, e);
                    }
                    DbManager.Instance.AddDatabaseExceptionExtraInfo(e, this);
                    Exception excpt = DbManager.Instance.TranslateDatabaseException(e);
                    if (object.ReferenceEquals(e, excpt)) // no translation available
                    {
                        throw;
                    }
                    else if (null == excpt)  // connection error - global consideration
                    {
                        return;
                    }
                    else // actionable error - translated
                    {
                        throw excpt;
                    }
                }
            }
        }

        /// <summary>
        /// Get the first item in the table (first in terms of what the LoadRange would return
        /// </summary>
        /// <param name="isLast"></param>
        /// <param name="filter"></param>
        /// <returns></returns>
        public KeyInfoBase GetFirstKey(out bool isLast, EntityFilter filter, DbOperationContext dbOperation)
        {
            // Runs the enumerator form of BuildSelectKeysCommand with no DHO, moving forward,
            // which returns at most two rows. The first row gives the key, and a second row means
            // more exist. Zero rows return null with isLast true; one row returns its key with
            // isLast true.
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
            {
                Log.Debug(LogCategory.Exception, "Getting first key");
            }

            KeyInfoBase key = null;
            isLast = true;
            // retrieve the data
            using (IDbCommand command = dbOperation.CreateCommand())
            {
                // isForEnumerator is true so the query is capped at two rows, which is all that
                // the two Read calls below consume.
                BuildSelectKeysCommand(command, filter, null, null, true, true);

                using (IDataReader reader = command.ExecuteReader())
                {
                    if (reader.Read())
                    {
                        key = GetKeyFromReader(reader);
                    }
                    // A second row only signals that the key just read is not the final one; its
                    // contents are not used.
                    if (reader.Read())
                    {
                        isLast = false;
                    }
                }
            }

            return key;
        }

        /// <summary>
        /// Given a dho, get the next key (according to the enumerator order)
        /// </summary>
        /// <param name="dho"></param>
        /// <param name="isLast"></param>
        /// <returns></returns>
        public KeyInfoBase GetNextKey(EntityDHO dho, out bool isLast, EntityFilter filter, DbOperationContext dbOperation)
        {
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
            {
                Log.Debug(LogCategory.Exception, "Getting next key");
            }

            KeyInfoBase key = null;
            isLast = true;
            using (IDbCommand command = dbOperation.CreateCommand())
            {
                // Passing the DHO makes AppendWhereClause restrict the query to rows after it in
                // the sort order, so the first row returned is the next key.
                BuildSelectKeysCommand(command, filter, null, dho, true, true);
                using (IDataReader reader = command.ExecuteReader())
                {
                    if (reader.Read())
                    {
                        key = GetKeyFromReader(reader);
                    }
                    if (reader.Read())
                    {
                        isLast = false;
                    }
                }
            }

            return key;
        }

        /// <summary>
        /// Get the last item in the table (last in terms of ordering for the enumerator)
        /// </summary>
        /// <param name="isFirst"></param>
        /// <param name="filter"></param>
        /// <returns></returns>
        public KeyInfoBase GetLastKey(out bool isFirst, EntityFilter filter, DbOperationContext dbOperation)
        {
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
            {
                Log.Debug(LogCategory.Exception, "Getting last key");
            }

            KeyInfoBase key = null;
            isFirst = true;

            using (IDbCommand command = dbOperation.CreateCommand())
            {
                // isMovingForward is false, which reverses every sort direction, so the first row
                // returned is the last in forward order. isFirst is false when a row before it
                // exists.
                BuildSelectKeysCommand(command, filter, null, null, true, false);

                using (IDataReader reader = command.ExecuteReader())
                {
                    if (reader.Read())
                    {
                        key = GetKeyFromReader(reader);
                    }
                    if (reader.Read())
                    {
                        isFirst = false;
                    }
                }
            }
            return key;
        }

        public KeyInfoBase GetPreviousKey(EntityDHO dho, out bool isFirst, EntityFilter filter, DbOperationContext dbOperation)
        {
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
            {
                Log.Debug(LogCategory.Exception, "Getting previous key");
            }

            KeyInfoBase key = null;
            isFirst = true;
            using (IDbCommand command = dbOperation.CreateCommand())
            {
                // Moving backward with a DHO selects rows before it in forward order, nearest
                // first, because both the comparison operators and the ORDER BY are reversed.
                BuildSelectKeysCommand(command, filter, null, dho, true, false);

                using (IDataReader reader = command.ExecuteReader())
                {
                    if (reader.Read())
                    {
                        key = GetKeyFromReader(reader);
                    }
                    if (reader.Read())
                    {
                        isFirst = false;
                    }
                }
            }
            return key;
        }
        #endregion

        /// <summary>
        /// Builds a key-only select: PrimaryKeyColumnNames plus optional extra columns,
        /// filter-based lookahead WHERE text and ORDER BY text, limited to two rows for
        /// enumeration. For example, extraColumns "Name" with the default key gives the column list
        /// "GUID , Name"; without extras it is "GUID ".
        /// </summary>
        virtual public void BuildSelectKeysCommand(IDbCommand command, EntityFilter filter, string extraColumns, EntityDHO dho, bool isForEnumerator, bool isMovingForward)
        {
            string extraColumnsStr = string.Empty;
            if (null != extraColumns && 0 < extraColumns.Length)
            {
                extraColumnsStr = ", " + extraColumns;
            }

            StringBuilder whereText = new StringBuilder();
            int whereClauseStartingLength = whereText.Length;
            this.AppendWhereClause(command, whereText, filter, dho, isForEnumerator, isMovingForward);

            StringBuilder orderByText = new StringBuilder();
            int orderByClauseStartingLength = orderByText.Length;
            AppendOrderByClause(command, orderByText, filter, dho, isForEnumerator, isMovingForward);

            // Set the maximum number of rows to have in the working set.
            int maximumRowsInWorkingSet = -1;
            if (isForEnumerator)
            {
                maximumRowsInWorkingSet = 2;
            }

            // Create the command text which will select from the database using the proper where clause
            command.CommandType = CommandType.Text;
            command.CommandText = BuildSelectString(TableName, PrimaryKeyColumnNames + " " + extraColumnsStr,
                                whereText.ToString(), orderByText.ToString(), maximumRowsInWorkingSet);
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Database))
            {
                Log.DebugFormat(LogCategory.Database, "Using query {0}", Helpers.DumpCommandAndParameters(command));
            }
        }

        /// <summary>
        /// With no filter or no sort order, only DefaultOrderByColumns applies. Otherwise each sort
        /// property is mapped to a column through ColumnNameFromEnum and separated by commas, and
        /// each direction is flipped when moving backward so enumeration can walk in reverse.
        /// </summary>
        virtual public void AppendOrderByClause(IDbCommand command, StringBuilder orderByText, EntitySortOrder filter, EntityDHO dho, bool isForEnumerator, bool isMovingForward)
        {
            // determine which sort to use
            if (null == filter || !filter.HasSortOrder)
            {
                if (null != DefaultOrderByColumns)
                {
                    orderByText.AppendFormat(" {0}", DefaultOrderByColumns);
                }
            }
            else
            {
                bool isFirstSortOrder = true;
                foreach (PropertySortOrder propOrder in filter.SortOrders)
                {
                    if (isFirstSortOrder)
                    {
                        isFirstSortOrder = false;
                    }
                    else
                    {
                        orderByText.Append(", ");
                    }

                    string sortPropertyName = ColumnNameFromEnum(propOrder.Property);
                    string sortOrderDescriptor = SQL.AscendingSort;
                    if (null == dho)
                    {
                        // Forward with Descending, or backward with Ascending, gives
                        // SQL.DescendingSort; the other two combinations stay ascending. For
                        // example, Name ascending while moving backward yields " Name" followed by
                        // SQL.DescendingSort. This truth table matches GetComparisonOperator.
                        if ((isMovingForward && PropertySortDirection.Descending == propOrder.Direction) || (!isMovingForward && PropertySortDirection.Ascending == propOrder.Direction))
                        {
                            sortOrderDescriptor = SQL.DescendingSort;
                        }
                    }
                    else
                    {
                        if ((isMovingForward && PropertySortDirection.Descending == propOrder.Direction) || (!isMovingForward && PropertySortDirection.Ascending == propOrder.Direction))
                        {
                            sortOrderDescriptor = SQL.DescendingSort;
                        }
                    }
                    // Properties with no mapped column are left out. Because the base
                    // ColumnNameFromEnum returns null, the base class emits no sort columns from a
                    // filter.
                    if (null != sortPropertyName)
                    {
                        orderByText.AppendFormat(" {0} {1}", sortPropertyName, sortOrderDescriptor);
                    }
                }
            }
        }

        /// <summary>
        /// Adds text only for an enumerator call with a DHO and a filter that has sort orders. It
        /// builds a lexicographic "beyond this row" test: for sorts k0..kn, an SQL.Or of groups,
        /// where group i requires k0..k(i-1) to equal the DHO's values and ki to compare past its
        /// value. For example, with Last and First both ascending and moving forward: ( ( Last &gt;
        /// LastSort0 ) SQL.Or ( Last = S1_0 SQL.And First &gt; LastSort1 ) ).
        /// </summary>
        virtual public void AppendWhereClause(IDbCommand command, StringBuilder whereText, EntitySortOrder filter, EntityDHO dho, bool isForEnumerator, bool isMovingForward)
        {
            // if not None, add the lookahead clause for the given key value
            if (null != dho)
            {
                // if we're doing an enumeration, add the following clause: (((FirstName=valueOfFirstName and LastName=valueOfLastName and...)) and LastName<>lastNameLast))
                // else, just add the lastname test
                if (isForEnumerator && null != filter && filter.HasSortOrder)
                {
                    whereText.Append(" ( ");

                    for (int index = 0; index < filter.SortOrders.Count; ++index)
                    {
                        if (0 < index)
                        {
                            whereText.AppendFormat(" {0}", SQL.Or);
                        }

                        whereText.Append(" ( ");
                        for (int subIndex = 0; subIndex < index; ++subIndex)
                        {
                            PropertySortOrder propSubOrder = filter.SortOrders[subIndex];
                            string subPropSubString = ColumnNameFromEnum(propSubOrder.Property);
                            // The name joins the group index and the column index, such as S2_0,
                            // so the same column bound in several groups gets a distinct parameter
                            // each time.
                            string paramString = DbManager.Instance.FormatParameter("S" + index.ToString() + "_" + subIndex.ToString());
                            whereText.AppendFormat(" {0} = {1} {2}", subPropSubString, paramString, SQL.And);
                            // The value comes from the DHO through AppendValueParameter, which
                            // must add a parameter under exactly this name.
                            AppendValueParameter(command, paramString, propSubOrder, dho);
                        }

                        PropertySortOrder propOrder = filter.SortOrders[index];
                        string propString = ColumnNameFromEnum(propOrder.Property);
                        string operString = this.GetComparisonOperator(isMovingForward, propOrder.Direction);

                        // Each group's final comparison gets its own LastSortN parameter, with N
                        // equal to the group index.
                        string insVal = DbManager.Instance.FormatParameter("LastSort" + index.ToString());
                        whereText.AppendFormat(" {0} {1} {2}", propString, operString, insVal);
                        AppendValueParameter(command, insVal, propOrder, dho);
                        whereText.Append(" )");
                    }

                    whereText.Append(" )");
                }
            }
        }

        /// <summary>
        /// Subclasses should override this if they involve BOs that have filters
        /// on which rows are actually visible and enumerable.
        /// </summary>
        /// <param name="command"></param>
        /// <returns></returns>
        virtual protected IDbDataParameter AppendValueParameter(IDbCommand command, string parameterName, PropertySortOrder sortOrder, EntityDHO dho)
        {
            // The base cannot read property values from a DHO, so any enumeration with a DHO and a
            // sort order fails here unless a derived class overrides this method.
            throw new NotImplementedException("Subclasses will need to override this to build up specific WHERE clauses");
        }

        virtual protected string ColumnNameFromEnum(Enum value)
        {
            // The base maps no enum value to a column, so sort orders have no effect until this is
            // overridden.
            return null;
        }

        /// <summary>
        /// Returns "&gt;" unless the effective direction is descending (forward with Descending, or
        /// backward with Ascending), which gives "&lt;". For example, moving backward over an
        /// ascending sort uses "&lt;" to pick rows before the current one.
        /// </summary>
        protected string GetComparisonOperator(bool isMovingForward, PropertySortDirection direction)
        {
            string operString = ">";
            if ((isMovingForward && PropertySortDirection.Descending == direction) || (!isMovingForward && PropertySortDirection.Ascending == direction))
            {
                operString = "<";
            }
            return operString;
        }

        #region Concrete Interlevel Methods

        /// <summary>
        /// Determines whether a given entity exists based on its key.
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        public bool DoesEntityExist(KeyInfoBase key, DbOperationContext dbOperation)
        {
            // Counts rows matching every key column, joined by SQL.And, after a
            // SQL.SelectCountWhere head formatted with the table name. Parameters are named P0, P1
            // by column index and taken from the key's parameters in the same order. If
            // LookupKeyColumnNames returns null, no condition is appended. A count of one or more
            // returns true.
            StringBuilder sqlCmd = new StringBuilder(60);
            string sqlStr = SQL.SelectCountWhere;
            sqlCmd.AppendFormat(sqlStr, TableName);
            long rowCount = 0;
            // append select count(*) from xxx where
            using (IDbCommand command = dbOperation.CreateCommand())
            {
                string[] columnNames = LookupKeyColumnNames(key);
                if (null != columnNames)
                {
                    // append (clause)
                    IDbDataParameter[] paramArray = key.CreateDbParametersForKey();
                    bool isFirstName = true;
                    for (int index = 0; index < columnNames.Length; ++index)
                    {
                        if (!isFirstName)
                        {
                            sqlCmd.AppendFormat(" {0} ", SQL.And);
                        }
                        else
                        {
                            isFirstName = false;
                        }
                        string uniqueParmName = DbManager.Instance.FormatParameter("P" + index.ToString());
                        sqlCmd.AppendFormat("{0}={1}", columnNames[index], uniqueParmName);
                        paramArray[index].ParameterName = uniqueParmName;
                        command.Parameters.Add(paramArray[index]);
                    }
                }
                command.CommandText = sqlCmd.ToString();
                command.CommandType = CommandType.Text;
                // The scalar is converted with Convert.ToInt64, so any numeric count type the
                // provider returns is accepted.
                rowCount = System.Convert.ToInt64(command.ExecuteScalar());
            }

            return (1 <= rowCount);
        }

        /// <summary>
        /// Delete an entity from our database. If the entity with the specified key doesn't exist,
        /// then NotFound is thrown. If the entity has an error condition associated with it
        /// that prevents it from being deleted, then Conflict is thrown.
        /// Note that we don't test for Conflict here - we just try and delete the thing and find out.
        /// </summary>
        /// <param name="keyInfo"></param>
        public void Delete(KeyInfoBase keyInfo)
        {
            // Opens and disposes its own operation context around the single-key delete.
            using (DbOperationContext dbOperation = DbManager.Instance.GetOperationContext(true))
            {
                Delete(keyInfo, dbOperation);
            }
        }

        /// <summary>
        /// Delete an entity from our database. If the entity with the specified key doesn't exist,
        /// then NotFound is thrown. If the entity has an error condition associated with it
        /// that prevents it from being deleted, then Conflict is thrown.
        /// Note that we don't test for Conflict here - we just try and delete the thing and find out.
        /// </summary>
        /// <param name="keyInfo"></param>
        public void Delete(KeyInfoBase keyInfo, DbOperationContext dbOperation)
        {
            // Log the call
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
            {
                Log.DebugFormat(LogCategory.Exception, "Deleting {0} {1}", GetType().Name, keyInfo);
            }

            // Every failure is logged, given extra information by DbManager and then translated.
            // If the translation returns the same exception, it is rethrown with its stack intact.
            // A null translation means a connection-class error, and the method returns as though
            // the delete had succeeded. Any other result is thrown in place of the original.
            try
            {
                // A missing row surfaces as the ConcurrencyException from DeleteKeys and goes
                // through the translation below.
                DeleteInternal(keyInfo, dbOperation);
            }
            catch (Exception excpt)
            {
                if (Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
                {
                    Log.ErrorFormat(LogCategory.Exception, "Exception caught while deleting object: {0}", excpt);
                }
                DbManager.Instance.AddDatabaseExceptionExtraInfo(excpt, this);
                Exception excpt2 = DbManager.Instance.TranslateDatabaseException(excpt);
                if (object.ReferenceEquals(excpt, excpt2)) // no translation available
                {
                    throw;
                }
                else if (null == excpt2)  // connection error - global consideration
                {
                    return;
                }
                else // actionable error - translated
                {
                    throw excpt2;
                }
            }
        }

        /// <summary>
        /// Load an existing entity into the DLO. If the entity is not there, a NotFouned
        /// is thrown.
        /// </summary>
        /// <param name="keyInfo"></param>
        /// <returns>A proper instance of an object which extends DataTableHelperObject</returns>
        public EntityDHO Load(KeyInfoBase keyInfo, DbOperationContext dbOperation)
        {
            // Log the call
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
            {
                Log.DebugFormat(LogCategory.Exception, "Loading {0} {1}", GetType().Name, keyInfo);
            }

            try
            {
                // A missing row throws RecordNotFoundException inside LoadInternal, which is then
                // subject to the translation below.
                return LoadInternal(keyInfo, dbOperation);
            }
            catch (Exception excpt)
            {
                if (Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
                {
                    Log.ErrorFormat(LogCategory.Exception, "Exception caught while loading object: {0}", excpt);
                }
                DbManager.Instance.AddDatabaseExceptionExtraInfo(excpt, this);
                Exception excpt2 = DbManager.Instance.TranslateDatabaseException(excpt);
                if (object.ReferenceEquals(excpt, excpt2)) // no translation available
                {
                    throw;
                }
                else if (null == excpt2)  // connection error - global consideration
                {
                    // Both connection-class outcomes return null instead of throwing, so callers
                    // of Load must handle a null result as well as exceptions.
                    return null;
                }
                else if (DbManager.Instance.HandleConnectionException(excpt2)) // called us again
                {
                    return null;
                }
                else // actionable error - translated
                {
                    throw excpt2;
                }
            }
        }

        /// <summary>
        /// Save an entity to our database.
        /// If the entity is not there, then it is added.
        /// If the entity exists, then it is updated.
        /// If the entity exists, and the revision is wrong,
        /// then Conflict is thrown.
        /// </summary>
        /// <param name="dho"></param>
		/// <remarks>The caller is responsible for ensuring that the entire
		/// unit of work is completed (no partial saves)</remarks>
        public void Save(ref EntityDHO dho, DbOperationContext dbOperation)
        {
            // Forwards the instance's MergeRule to the overload that takes an explicit rule.
            Save(this.MergeRule, ref dho, dbOperation);
        }

        public void Save(TableMergeRule mergeRule, ref EntityDHO dho, DbOperationContext dbOperation)
        {
            // Log the call
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
            {
                Log.DebugFormat(LogCategory.Exception, "Saving {0} {1}", GetType().Name, dho.Key);
            }

            try
            {
                // Groups are saved in ascending order, so group 0, which performs the insert for a
                // new DHO, runs before any later group's update. Groups never loaded are skipped,
                // so unloaded delay-load data is never written over. The first failing group stops
                // the loop, leaving earlier groups already executed.
                for (int group = 0; group < dho.NumberOfGroups; ++group)
                {
                    // Don't deal witht this group if has not been loaded.
                    if (dho.HasGroupBeenLoaded(group))
                    {
                        // next, save the family
                        SaveInternal(group, dho, dbOperation);
                    }
                }
            }
            catch (Exception excpt)
            {
                if (Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
                {
                    Log.ErrorFormat(LogCategory.Exception, "Exception caught while saving object: {0}", excpt);
                }
                DbManager.Instance.AddDatabaseExceptionExtraInfo(excpt, this);
                Exception excpt2 = DbManager.Instance.TranslateDatabaseException(excpt);
                if (object.ReferenceEquals(excpt, excpt2)) // no translation available
                {
                    throw;
                }
                else if (null == excpt2)  // connection error - global consideration
                {
                    // A connection-class error ends the save silently, even if some groups were
                    // not written.
                    return;
                }
                else // actionable error - translated
                {
                    throw excpt2;
                }
            }
        }

        /// <summary>
        /// Lock the BO's row in the table.
        /// </summary>
        /// <param name="dho"></param>
        public virtual void Lock(EntityDHO dho, DbOperationContext dbOperation)
        {
        }

        /// <summary>
        /// Opens and disposes its own operation context around the count query.
        /// </summary>
        public bool DoesAnyExist()
        {
            using (DbOperationContext dbOperation = DbManager.Instance.GetOperationContext(true))
            {
                return DoesAnyExist(dbOperation);
            }
        }

        /// <summary>
        /// Counts rows in the table, limited by WhereFilter when that is non-empty, and returns
        /// true for any positive count.
        /// </summary>
        public bool DoesAnyExist(DbOperationContext dbOperation)
        {
            string sqlStr = SQL.SelectCount;
            long rowCount = 0;
            // append select count(*) from xxx where
            using (IDbCommand command = dbOperation.CreateCommand())
            {
                StringBuilder sql = new StringBuilder();
                sql.AppendFormat(sqlStr, TableName);
                string where = WhereFilter;
                if (where != null && where.Length > 0)
                {
                    sql.AppendFormat(" {0} {1}", SQL.Where, where);
                }
                command.CommandText = sql.ToString();
                command.CommandType = CommandType.Text;
                rowCount = System.Convert.ToInt64(command.ExecuteScalar());
            }

            return (0 < rowCount);
        }

        /// <summary>
        /// Load the entries from the database whose given columns match the parent key.
        /// </summary>
        /// <param name="parentKey">The key of the parent</param>
        /// <param name="columnNames">The columns that hold the parent key</param>
        /// <returns></returns>
        public List<EntityDHO> LoadChildrenOf(KeyInfoBase parentKey, string[] columnNames, DbOperationContext dbOperation)
        {
            // Log the call
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
            {
                Log.DebugFormat(LogCategory.Exception, "Loading range {0}s", GetType().Name);
            }

            // Same translation pattern as Load, except that connection-class errors return a new
            // empty list instead of null.
            List<EntityDHO> dhoCollection = null;
            try
            {
                dhoCollection = LoadChildrenOfInternal(parentKey, columnNames, dbOperation);
            }
            catch (Exception excpt)
            {
                if (Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
                {
                    Log.ErrorFormat(LogCategory.Exception, "Exception caught while loadng range of objects: {0}", excpt);
                }
                DbManager.Instance.AddDatabaseExceptionExtraInfo(excpt, this);
                Exception excpt2 = DbManager.Instance.TranslateDatabaseException(excpt);
                if (object.ReferenceEquals(excpt, excpt2)) // no translation available
                {
                    throw;
                }
                else if (null == excpt2)  // connection error - global consideration
                {
                    return new List<EntityDHO>();
                }
                else if (DbManager.Instance.HandleConnectionException(excpt2)) // called us again
                {
                    return new List<EntityDHO>();
                }
                else // actionable error - translated
                {
                    throw excpt2;
                }
            }

            return dhoCollection;
        }

        /// <summary>
        /// Load the entries with the given keys from the database, or all entries when no keys are given.
        /// </summary>
        /// <param name="keys">The keys to load</param>
        /// <returns></returns>
        public List<EntityDHO> LoadRange(ICollection keys, DbOperationContext dbOperation)
        {
            // Log the call
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
            {
                if ( keys != null )
                    Log.DebugFormat(LogCategory.Exception, "Loading range of {0} {1}s", keys.Count.ToString(), GetType().Name);
                else
                    Log.DebugFormat(LogCategory.Exception, "Loading all {0}s", GetType().Name);
            }

            List<EntityDHO> dhoCollection = null;
            try
            {
                // The sort order is null here, so only DefaultOrderByColumns can order the result,
                // and no EntityFilter text is applied. A null keys argument loads every row.
                dhoCollection = LoadRangeInternal(keys, dbOperation, null);
            }
            catch (Exception excpt)
            {
                if (Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
                {
                    Log.ErrorFormat(LogCategory.Exception, "Exception caught while loadng range of objects: {0}", excpt);
                }
                DbManager.Instance.AddDatabaseExceptionExtraInfo(excpt, this);
                Exception excpt2 = DbManager.Instance.TranslateDatabaseException(excpt);
                if (object.ReferenceEquals(excpt, excpt2)) // no translation available
                {
                    throw;
                }
                else if (null == excpt2)  // connection error - global consideration
                {
                    return new List<EntityDHO>();
                }
                else if (DbManager.Instance.HandleConnectionException(excpt2)) // called us again
                {
                    return new List<EntityDHO>();
                }
                else // actionable error - translated
                {
                    throw excpt2;
                }
            }

            return dhoCollection;
        }

        /// <summary>
        /// Load all entries from the database.
        /// </summary>
        /// <param name="dbOperation">The database operation context.</param>
        /// <returns></returns>
        public List<EntityDHO> LoadAll(EntitySortOrder order, DbOperationContext dbOperation)
        {
            // Log the call
            if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
            {
                Log.DebugFormat(LogCategory.Exception, "Loading all {0}s", GetType().Name);
            }

            List<EntityDHO> dhoCollection = null;
            try
            {
                // Passes null keys to request every row. The order supplies the ORDER BY and, when
                // it is an EntityFilter, the filter text.
                dhoCollection = LoadRangeInternal(null, dbOperation, order);
            }
            catch (Exception excpt)
            {
                if (Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.Exception))
                {
                    Log.ErrorFormat(LogCategory.Exception, "Exception caught while loadng range of objects: {0}", excpt);
                }
                DbManager.Instance.AddDatabaseExceptionExtraInfo(excpt, this);
                Exception excpt2 = DbManager.Instance.TranslateDatabaseException(excpt);
                if (object.ReferenceEquals(excpt, excpt2)) // no translation available
                {
                    throw;
                }
                else if (null == excpt2)  // connection error - global consideration
                {
                    return new List<EntityDHO>();
                }
                else if (DbManager.Instance.HandleConnectionException(excpt2)) // called us again
                {
                    return new List<EntityDHO>();
                }
                else // actionable error - translated
                {
                    throw excpt2;
                }
            }

            return dhoCollection;
        }
        #endregion

        #region Static Methods
        /// <summary>
        /// Creates one Logger for typeof(EntityDLO) on first use and returns it afterwards. It is
        /// shared by every derived class through the default Log property.
        /// </summary>
        static protected Logger ClassLogger
        {
            get
            {
                if (null == S_Log)
                {
                    S_Log = new Logger(typeof(EntityDLO));
                }
                return S_Log;
            }
        }

        static Logger S_Log;

        /// <summary>
        /// The shorter overloads pass 0 as the limit, which BuildSelectString treats as no limit.
        /// </summary>
        protected internal static string BuildSelectString(string tableName, string columns)
        {
            return BuildSelectString(tableName, columns, null, null, 0);
        }
        protected internal static string BuildSelectString(string tableName, string columns, string whereClause)
        {
            return BuildSelectString(tableName, columns, whereClause, null, 0);
        }
        protected internal static string BuildSelectString(string tableName, string columns, string whereClause, string orderByClause)
        {
            return BuildSelectString(tableName, columns, whereClause, orderByClause, 0);
        }
        /// <summary>
        /// Packs the arguments densely: columns at 0 and the table at 1, then the present optional
        /// parts at 2, 3 and 4 in the order WHERE, ORDER BY, LIMIT. For example, a WHERE of "x"
        /// with limitTo 2 gives args {columns, table, "x", "2", null} and flags Where|Limit, which
        /// selects SQL.SelectWithWhereAndLimit. Each template must therefore expect its
        /// placeholders in that order. Any limitTo of 0 or less adds no limit.
        /// </summary>
        protected internal static string BuildSelectString(string tableName, string columns, string whereClause, string orderByClause, int limitTo)
        {
		    object[] args = new object[5];
            args[0] = columns;
            args[1] = tableName;

            int index = 2;            
            SqlParts parts = SqlParts.Nothing;
            if (whereClause != null && whereClause.Length > 0)
            {
                args[index++] = whereClause;
                parts = parts | SqlParts.Where;
            }
            if (orderByClause != null && orderByClause.Length > 0)
            {
                args[index++] = orderByClause;
                parts = parts | SqlParts.OrderBy;
            }
            if (limitTo > 0)
            {
                args[index++] = limitTo.ToString();
                parts = parts | SqlParts.Limit;
            }

            string sqlStr = null;
            switch (parts)
            {
                // A limit with neither WHERE nor ORDER BY maps to plain SQL.Select, the same
                // template as no parts at all.
                case SqlParts.Nothing:
                case SqlParts.Limit:
                    sqlStr = SQL.Select;
                    break;
                case SqlParts.Where:
                    sqlStr = SQL.SelectWithWhere;
                    break;
                case SqlParts.OrderBy:
                    sqlStr = SQL.SelectWithOrderBy;
                    break;
                case SqlParts.Where | SqlParts.Limit:
                    sqlStr = SQL.SelectWithWhereAndLimit;
                    break;
                case SqlParts.OrderBy | SqlParts.Limit:
                    sqlStr = SQL.SelectWithOrderByAndLimit;
                    break;
                case SqlParts.Where | SqlParts.OrderBy | SqlParts.Limit:
                    sqlStr = SQL.SelectWithWhereAndOrderByAndLimit;
                    break;
                case SqlParts.Where | SqlParts.OrderBy:
                    sqlStr = SQL.SelectWithWhereAndOrderBy;
                    break;
                default:
                    throw new InvalidOperationException("Unknown combination of SQL parts");
            }

            return string.Format(sqlStr, args);
        }
        
				#region Database Input/Output Routines

        #region Date & Time Access
        /// <summary>
        /// When the command is being reused, the existing parameter with this name gets the new
        /// value; otherwise a new parameter is created. Either way, the stored value is the seconds
        /// count from GetTimeStampValue.
        /// </summary>
        public static IDbDataParameter AddTimeTParameter(IDbCommand cmd, bool isReusingCmd, string parameterName, System.DateTime value)
        {
            if (isReusingCmd)
                return SetTimeTParameter(cmd, parameterName, value);
            return AddTimeTParameter(cmd, parameterName, value);
        }

        public static IDbDataParameter AddTimeTParameter(IDbCommand cmd, string parameterName, System.DateTime value)
        {
            int stampValue = GetTimeStampValue(value);
            // The value is an int seconds count, declared to the provider as DbType.UInt32.
            IDbDataParameter param = DbManager.Instance.CreateParameter(parameterName, stampValue, DbType.UInt32);
            cmd.Parameters.Add(param);
            return param;
        }

        public static IDbDataParameter SetTimeTParameter(IDbCommand cmd, string parameterName, System.DateTime value)
        {
            // Find the string parameter to reuse
            IDbDataParameter param;
            // The parameter must already be on the command, because its value is set without any
            // further check.
            FindParameter(cmd, parameterName, out param);

            // load the value parameter last
            param.Value = GetTimeStampValue(value);
            return param;
        }

        /// <summary>
        /// Converts a local DateTime to whole seconds since 1970-01-01 00:00, with that instant
        /// rendered in local time. If the value falls in daylight saving time, that year's DST
        /// delta is subtracted first. For example, in a UTC+1 zone without DST, 1970-01-02 01:00
        /// gives 86400. Division truncates, so fractions of a second are dropped, and the result
        /// must fit in an int. GetDateTime_t performs the reverse mapping.
        /// </summary>
        public static int GetTimeStampValue(System.DateTime value)
        {
            DateTime time1970 = TimeZone.CurrentTimeZone.ToLocalTime(new DateTime(1970, 1, 1, 0, 0, 0));

            DateTime dateToConvert = value;

            //Check for DST
            if (TimeZone.CurrentTimeZone.IsDaylightSavingTime(dateToConvert))
            {
                System.Globalization.DaylightTime dst = TimeZone.CurrentTimeZone.GetDaylightChanges(
                                   dateToConvert.Year);
                dateToConvert = dateToConvert - dst.Delta;
            }

            // There are TimeSpan.TicksPerSecond (10,000,000) ticks in a second, so the tick
            // difference divided by it gives whole seconds.
            long span = dateToConvert.Ticks - time1970.Ticks;
            return (int)(span / TimeSpan.TicksPerSecond);
        }
        #endregion

        #region Data Access
        /// <summary>
        /// Creates the parameter through DbManager, so provider-specific parameter types are used,
        /// then appends it to the command.
        /// </summary>
        public static IDbDataParameter AddParameter(IDbCommand cmd, string parameterName, DbType type, object value)
        {
            IDbDataParameter param = DbManager.Instance.CreateParameter(parameterName, value, type);
            cmd.Parameters.Add(param);
            return param;
        }

        public static IDbDataParameter AddParameter(IDbCommand cmd, string parameterName, DbType type, DateTime value)
        {
            object time = null;
            // DateTime.MinValue is written as DBNull. Together with GetDateTime returning MinValue
            // for NULL, a missing date round-trips as MinValue.
            if (value != DateTime.MinValue)
            {
                time = value;
            }
            else
            {
                time = DBNull.Value;
            }

            IDbDataParameter param = DbManager.Instance.CreateParameter(parameterName, time, type);
            cmd.Parameters.Add(param);
            return param;
        }

        /// <summary>
        /// When isReusingCmd is true, the type argument is ignored and only the value of the
        /// existing parameter with this name changes.
        /// </summary>
        public static IDbDataParameter AddParameter(IDbCommand cmd, bool isReusingCmd, string parameterName, DbType type, object value)
        {
            if (isReusingCmd)
                return SetParameter(cmd, parameterName, value);
            return AddParameter(cmd, parameterName, type, value);
        }

        public static IDbDataParameter SetParameter(IDbCommand cmd, string parameterName, object value)
        {
            // The length 0 default is applied by SetParameter(cmd, index, value, length) to every
            // non-null value.
            return SetParameter(cmd, parameterName, value, 0);
        }

        public static IDbDataParameter SetParameter(IDbCommand cmd, int index, object value)
        {
            return SetParameter(cmd, index, value, 0);
        }

        public static IDbDataParameter SetParameter(IDbCommand cmd, string parameterName, object value, int length)
        {
            // Looks up the index by case-insensitive name; the name must already be present on the
            // command.
            int index = FindParameter(cmd, parameterName);
            return SetParameter(cmd, index, value, length);
        }

        /// <summary>
        /// Reuses an existing parameter by position. A null value becomes DBNull with size 0; any
        /// other value gets the supplied length as its size.
        /// </summary>
        public static IDbDataParameter SetParameter(IDbCommand cmd, int index, object value, int length)
        {
            // Find the string parameter to reuse
            IDbDataParameter param = ((IList)cmd.Parameters)[index] as IDbDataParameter;

            // load the value parameter last
            if (value != null)
            {
                param.Value = value;
                param.Size = length;
            }
            else
            {
                param.Value = DBNull.Value;
                param.Size = 0;
            }
            return param;
        }
        #endregion

        #region Guid Access
        public static IDbDataParameter AddGuidParameter(IDbCommand cmd, bool isReusingCmd, string parameterName, Guid value)
        {
            Helpers.CheckForNullReference(value, "value");
            if (isReusingCmd)
            {
                return SetGuidParameter(cmd, parameterName, value);
            }
            return AddGuidParameter(cmd, parameterName, value);
        }

        public static IDbDataParameter AddGuidParameter(IDbCommand cmd, string parameterName, Guid value)
        {
            // Stored as the 16 bytes from Guid.ToByteArray. GetGuid rebuilds the value with new
            // Guid(byte[]), so the byte order round-trips unchanged.
            byte[] valueData = value.ToByteArray();
            int length = valueData.Length;
            IDbDataParameter param = DbManager.Instance.CreateParameter(parameterName, valueData, DbType.Binary, ParameterDirection.Input, length);
            cmd.Parameters.Add(param);
            return param;
        }

        public static IDbDataParameter SetGuidParameter(IDbCommand cmd, string parameterName, Guid value)
        {
            int index = FindParameter(cmd, parameterName);
            return SetGuidParameter(cmd, index, value);
        }

        /// <summary>
        /// Overwrites the value and size of the parameter at this position with the Guid's 16
        /// bytes.
        /// </summary>
        public static IDbDataParameter SetGuidParameter(IDbCommand cmd, int index, Guid value)
        {
            // Find the string parameter to reuse
            IDbDataParameter param = ((IList)cmd.Parameters)[index] as IDbDataParameter;

            // load the string
            byte[] valueData = value.ToByteArray();
            param.Value = valueData;
            param.Size = valueData.Length;
            return param;
        }
        #endregion

        #region Nullable Guid Access
        public static IDbDataParameter AddGuidParameter(IDbCommand cmd, bool isReusingCmd, string parameterName, Guid? value)
        {
            Helpers.CheckForNullReference(value, "value");
            if (isReusingCmd)
            {
                return SetGuidParameter(cmd, parameterName, value);
            }
            return AddGuidParameter(cmd, parameterName, value);
        }

        public static IDbDataParameter AddGuidParameter(IDbCommand cmd, string parameterName, Guid? value)
        {
            IDbDataParameter param = null;

            // A Guid with no value is sent as DBNull with size 0. One with a value uses the same
            // 16-byte form as the non-nullable overload.
            if (!value.HasValue)
            {
                param = DbManager.Instance.CreateParameter(parameterName, System.DBNull.Value, DbType.Binary, ParameterDirection.Input, 0);
            }
            else
            {
                byte[] valueData = value.Value.ToByteArray();
                int length = valueData.Length;
                param = DbManager.Instance.CreateParameter(parameterName, valueData, DbType.Binary, ParameterDirection.Input, length);
            }

            cmd.Parameters.Add(param);
            return param;
        }

        public static IDbDataParameter SetGuidParameter(IDbCommand cmd, string parameterName, Guid? value)
        {
            int index = FindParameter(cmd, parameterName);
            return SetGuidParameter(cmd, index, value);
        }

        public static IDbDataParameter SetGuidParameter(IDbCommand cmd, int index, Guid? value)
        {
            // Find the string parameter to reuse
            IDbDataParameter param = ((IList)cmd.Parameters)[index] as IDbDataParameter;

            // Reuse path for the nullable Guid: clears the parameter to DBNull with size 0, or
            // loads the 16 bytes.
            if (!value.HasValue)
            {
                // load the string
                param.Value = System.DBNull.Value;
                param.Size = 0;
            }
            else
            {
                byte[] valueData = value.Value.ToByteArray();

                // load the string
                param.Value = valueData;
                param.Size = valueData.Length;
            }
            return param;
        }
        #endregion

        #region Binary Access
        /// <summary>
        /// Chooses between reusing an existing parameter by name and adding a new binary parameter.
        /// </summary>
        public static IDbDataParameter AddBinaryParameter(IDbCommand cmd, bool isReusingCmd, string parameterName, byte[] value)
        {
            if (isReusingCmd)
            {
                return SetBinaryParameter(cmd, parameterName, value);
            }
            return AddBinaryParameter(cmd, parameterName, value);
        }

        /// <summary>
        /// Packs the flags one byte each, 1 for true and 0 for false; for example, {true, false,
        /// true} becomes {1, 0, 1}. GetBinaryBoolArray reverses this by treating any non-zero byte
        /// as true.
        /// </summary>
        public static IDbDataParameter AddBinaryParameter(IDbCommand cmd, bool isReusingCmd, string parameterName, bool[] boolValues)
        {
            byte[] wordedValues = new byte[boolValues.Length];
            for (int index = 0; index < boolValues.Length; ++index)
            {
                wordedValues[index] = boolValues[index] ? (byte)1 : (byte)0;
            }

            if (isReusingCmd)
            {
                return SetBinaryParameter(cmd, parameterName, wordedValues);
            }
            return AddBinaryParameter(cmd, parameterName, wordedValues);
        }

        public static IDbDataParameter AddBinaryParameter(IDbCommand cmd, string parameterName, byte[] value)
        {
            Helpers.CheckForNullReference(value, "value");
            // A null array becomes DBNull with size 0; otherwise the size is the array length.
            object databaseValue = DBNull.Value;
            int length = 0;
            if (null != value)
            {
                databaseValue = value;
                length = value.Length;
            }

            IDbDataParameter param = DbManager.Instance.CreateParameter(parameterName, databaseValue, DbType.Binary, ParameterDirection.Input, length);
            cmd.Parameters.Add(param);
            return param;
        }

        public static IDbDataParameter SetBinaryParameter(IDbCommand cmd, string parameterName, byte[] value)
        {
            int index = FindParameter(cmd, parameterName);
            return SetBinaryParameter(cmd, index, value);
        }

        /// <summary>
        /// Reuse path: a null array becomes DBNull with size 0, and any other array sets its own
        /// length as the size.
        /// </summary>
        public static IDbDataParameter SetBinaryParameter(IDbCommand cmd, int index, byte[] value)
        {
            // Find the string parameter to reuse
            IDbDataParameter param = ((IList)cmd.Parameters)[index] as IDbDataParameter;

            // load the string
            if (null == value)
            {
                param.Value = DBNull.Value;
                param.Size = 0;
            }
            else
            {
                param.Value = value;
                param.Size = value.Length;
            }
            return param;
        }
        #endregion

        #region Misc
        /// <summary>
        /// Wraps the three-argument overload and discards the parameter it finds.
        /// </summary>
        public static int FindParameter(IDbCommand cmd, string parameterName)
        {
            IDbDataParameter param;
            return FindParameter(cmd, parameterName, out param);
        }

        /// <summary>
        /// Compares names with string.Compare ignoring case, so "W0" and "w0" match. The loop stops
        /// at the first match and returns its index, or -1 when no parameter has that name.
        /// </summary>
        public static int FindParameter(IDbCommand cmd, string parameterName, out IDbDataParameter param)
        {
            int foundIndex = -1;
            param = null;
            for (int index = 0; (-1 == foundIndex) && (index < cmd.Parameters.Count); ++index)
            {
                param = ((IList)cmd.Parameters)[index] as IDbDataParameter;
                if (0 == string.Compare(param.ParameterName, parameterName, true))
                {
                    foundIndex = index;
                }
            }
            return foundIndex;
        }
        #endregion
        #endregion

        #region Convenience Routines
        /// <summary>
        /// Returns the default for NULL and otherwise reads the column through GetChar.
        /// </summary>
        public static char GetChar(IDataRecord record, int columnIndex, char defaultValue)
        {
            if (record.IsDBNull(columnIndex))
            {
                return defaultValue;
            }
            return GetChar(record, columnIndex);
        }

        public static char GetChar(IDataRecord record, int columnIndex)
        {
            char value = '\0';
            // Only IndexOutOfRangeException is caught, so a bad column index yields '\0'; other
            // reader exceptions propagate.
            try
            {
                value = record.GetChar(columnIndex);
            }
            catch (IndexOutOfRangeException)
            {
                value = '\0';
            }
            return value;
        }

        /// <summary>
        /// The default applies only to NULL; a non-NULL value is read as a string.
        /// </summary>
        public static string GetString(IDataRecord record, int columnIndex, string defaultValue)
        {
            if (record.IsDBNull(columnIndex))
            {
                return defaultValue;
            }
            return GetString(record, columnIndex);
        }

        /// <summary>
        /// NULL becomes string.Empty rather than null.
        /// </summary>
        public static string GetString(IDataRecord record, int columnIndex)
        {
            if (record.IsDBNull(columnIndex))
            {
                return string.Empty;
            }
            return record.GetString(columnIndex);
        }

        /// <summary>
        /// Reads columnCount consecutive columns starting at startingColumnIndex into the caller's
        /// array and returns that same array. No NULL handling is done, and the array must hold at
        /// least columnCount items.
        /// </summary>
        public static string[] GetStringArray(IDataRecord record, string[] destination, int startingColumnIndex, int columnCount)
        {
            for (int index = 0; index < columnCount; ++index)
            {
                destination[index] = record.GetString(startingColumnIndex + index);
            }
            return destination;
        }

        /// <summary>
        /// Each typed pair follows one pattern: the overload with a default returns it for NULL,
        /// and the plain overload reads the column directly with the reader's typed getter.
        /// </summary>
        public static Int16 GetInt16(IDataRecord record, int columnIndex, Int16 defaultValue)
        {
            if (record.IsDBNull(columnIndex))
            {
                return defaultValue;
            }
            return GetInt16(record, columnIndex);
        }

        public static Int16 GetInt16(IDataRecord record, int columnIndex)
        {
            return record.GetInt16(columnIndex);
        }

        public static Int32 GetInt32(IDataRecord record, int columnIndex, Int32 defaultValue)
        {
            if (record.IsDBNull(columnIndex))
            {
                return defaultValue;
            }
            return GetInt32(record, columnIndex);
        }

        public static Int32 GetInt32(IDataRecord record, int columnIndex)
        {
            return record.GetInt32(columnIndex);
        }

        /// <summary>
        /// Any exception, including one from the NULL check, also returns the default.
        /// </summary>
        public static DateTime GetDateTime(IDataRecord record, int columnIndex, DateTime defaultValue)
        {
            try
            {
                if (record.IsDBNull(columnIndex))
                {
                    return defaultValue;
                }
                return GetDateTime(record, columnIndex);
            }
            catch (Exception)
            {
                return defaultValue;
            }
        }

        /// <summary>
        /// NULL or any read failure gives DateTime.MinValue, the same sentinel that AddParameter
        /// writes back as DBNull.
        /// </summary>
        public static DateTime GetDateTime(IDataRecord record, int columnIndex)
        {
            try
            {
                if (record.IsDBNull(columnIndex))
                {
                    return DateTime.MinValue;
                }
                return record.GetDateTime(columnIndex);
            }
            catch (Exception)
            {
                return DateTime.MinValue;
            }
        }

        public static DateTime GetDateTime_t(IDataRecord record, int columnIndex, DateTime defaultValue)
        {
            if (record.IsDBNull(columnIndex))
            {
                return defaultValue;
            }
            return GetDateTime_t(record, columnIndex);
        }

        /// <summary>
        /// Reverses GetTimeStampValue: the seconds count is added to the local rendering of
        /// 1970-01-01 00:00, and the DST delta is added when the result falls in daylight saving
        /// time. For example, 86400 in a UTC+1 zone without DST gives 1970-01-02 01:00.
        /// </summary>
        public static DateTime GetDateTime_t(IDataRecord record, int columnIndex)
        {
            // The column is read as Int64 and narrowed to uint before conversion.
            uint iTime = (uint)record.GetInt64(columnIndex);
            DateTime time1970 = TimeZone.CurrentTimeZone.ToLocalTime(new DateTime(1970, 1, 1, 0, 0, 0));
            // Multiplying by 10,000,000 turns seconds into ticks for the TimeSpan constructor.
            DateTime DateCandidate = time1970 + new System.TimeSpan(iTime * 10000000L);

            if (TimeZone.CurrentTimeZone.IsDaylightSavingTime(DateCandidate))
            {
                System.Globalization.DaylightTime dst = TimeZone.CurrentTimeZone.GetDaylightChanges(
                                    DateCandidate.Year);
                DateCandidate = DateCandidate + dst.Delta;
            }

            return DateCandidate;
        }

        public static decimal GetDecimal(IDataRecord record, int columnIndex, decimal defaultValue)
        {
            if (record.IsDBNull(columnIndex))
            {
                return defaultValue;
            }
            return GetDecimal(record, columnIndex);
        }

        public static decimal GetDecimal(IDataRecord record, int columnIndex)
        {
            return record.GetDecimal(columnIndex);
        }

        public static Byte GetByte(IDataRecord record, int columnIndex, Byte defaultValue)
        {
            if (record.IsDBNull(columnIndex))
            {
                return defaultValue;
            }
            return GetByte(record, columnIndex);
        }

        public static Byte GetByte(IDataRecord record, int columnIndex)
        {
            return record.GetByte(columnIndex);
        }

        /// <summary>
        /// Return true when the database contains a non-zero value ("bTrue != 0").
        /// </summary>
        public static bool GetBooleanByte(IDataRecord record, int columnIndex, bool defaultValue)
        {
            if (record.IsDBNull(columnIndex))
            {
                return defaultValue;
            }
            return GetBooleanByte(record, columnIndex);
        }

        /// <summary>
        /// Return true when the database contains a non-zero value ("bTrue != 0").
        /// </summary>
        public static bool GetBooleanByte(IDataRecord record, int columnIndex)
        {
            // Any non-zero byte counts as true; for example, 2 gives true.
            return (0 != (record.GetByte(columnIndex)));
        }

        public static UInt16 GetUInt16(IDataRecord record, int columnIndex, UInt16 defaultValue)
        {
            if (record.IsDBNull(columnIndex))
            {
                return defaultValue;
            }
            return GetUInt16(record, columnIndex);
        }

        public static UInt16 GetUInt16(IDataRecord record, int columnIndex)
        {
            // The column is read as Int32 and narrowed to UInt16.
            return (UInt16)record.GetInt32(columnIndex);
        }

        public static UInt16[] GetUInt16Array(IDataRecord record, UInt16[] destination, int startingColumnIndex, int columnCount)
        {
            for (int index = 0; index < columnCount; ++index)
            {
                // The same Int32-to-UInt16 narrowing as GetUInt16, applied to columnCount
                // consecutive columns starting at startingColumnIndex, written into the caller's
                // array.
                destination[index] = (UInt16)record.GetInt32(startingColumnIndex + index);
            }
            return destination;
        }

        public static UInt32 GetUInt32(IDataRecord record, int columnIndex, UInt32 defaultValue)
        {
            if (record.IsDBNull(columnIndex))
            {
                return defaultValue;
            }
            return GetUInt32(record, columnIndex);
        }

        public static UInt32 GetUInt32(IDataRecord record, int columnIndex)
        {
            // The column is read as Int64 and narrowed to UInt32.
            return (UInt32)record.GetInt64(columnIndex);
        }

        public static UInt64 GetUInt64(IDataRecord record, int columnIndex, UInt64 defaultValue)
        {
            if (record.IsDBNull(columnIndex))
            {
                return defaultValue;
            }
            return GetUInt64(record, columnIndex);
        }

        public static UInt64 GetUInt64(IDataRecord record, int columnIndex)
        {
            // The column is read as Int64 and reinterpreted as UInt64.
            return (UInt64)record.GetInt64(columnIndex);
        }

        public static Guid GetGuid(IDataRecord record, int columnIndex, Guid defaultValue)
        {
            if (record.IsDBNull(columnIndex))
            {
                return defaultValue;
            }
            return GetGuid(record, columnIndex);
        }

        /// <summary>
        /// NULL gives Guid.Empty; otherwise the column must hold exactly the 16 bytes that new
        /// Guid(byte[]) requires.
        /// </summary>
        public static Guid GetGuid(IDataRecord record, int columnIndex)
        {
            if (record.IsDBNull(columnIndex))
            {
                return Guid.Empty;
            }

            byte[] buffer = (byte[])record[columnIndex];
            Guid guid = new Guid(buffer);
            return guid;
        }

        public static byte[] GetBinaryData(IDataRecord record, int columnIndex)
        {
            // No NULL check is made, so a NULL column fails the cast to byte[].
            return (byte[])record[columnIndex];
        }

        public static byte[] GetBinaryData(IDataRecord record, int columnIndex, int length)
        {
            // NULL gives a zero-filled array of the requested length; otherwise the stored bytes
            // are returned at whatever length they have.
            if (record.IsDBNull(columnIndex))
            {
                return new byte[length];
            }
            return (byte[])record[columnIndex];
        }

        /// <summary>
        /// Expands each stored byte into a bool, treating non-zero as true. This is the reverse of
        /// the bool[] overload of AddBinaryParameter.
        /// </summary>
        public static bool[] GetBinaryBoolArray(IDataRecord record, int columnIndex)
        {
            byte[] wordedValues = (byte[])record[columnIndex];
            bool[] boolArray = new bool[wordedValues.Length];
            for (int index = 0; index < wordedValues.Length; ++index)
            {
                boolArray[index] = 0 != wordedValues[index];
            }
            return boolArray;
        }

        public static Double GetDouble(IDataRecord record, int columnIndex, Double defaultValue)
        {
            if (record.IsDBNull(columnIndex))
            {
                return defaultValue;
            }
            return GetDouble(record, columnIndex);
        }

        /// <summary>
        /// Returns a specific double from the database
        /// </summary>
        /// <param name="record">The record</param>
        /// <param name="columnIndex">The index where the double is</param>
        /// <returns>The source data</returns>
        public static Double GetDouble(IDataRecord record, int columnIndex)
        {
            return record.GetDouble(columnIndex);
        }
        #endregion

        #region Nullable Convenience Routines
        /// <summary>
        /// NULL gives a Guid? with no value; otherwise the 16 stored bytes are decoded as in
        /// GetGuid.
        /// </summary>
        public static Nullable<Guid> GetNullableGuid(IDataRecord record, int columnIndex)
        {
            Nullable<Guid> guid = null;

            if (!record.IsDBNull(columnIndex))
            {
                byte[] buffer = (byte[])record[columnIndex];
                guid = new Guid(buffer);
            }

            return guid;
        }

        /// <summary>
        /// NULL, or an exception from the NULL check, gives no value. Because GetDateTime maps read
        /// failures to MinValue, an unreadable date comes back as MinValue with HasValue true.
        /// </summary>
        public static Nullable<DateTime> GetNullableDateTime(IDataRecord record, int columnIndex)
        {
            try
            {
                if (record.IsDBNull(columnIndex))
                {
                    Nullable<DateTime> nullVal = null;
                    return (Nullable<DateTime>)nullVal;
                }
                else
                {
                    return (Nullable<DateTime>)GetDateTime(record, columnIndex);
                }
            }
            catch (Exception)
            {
                Nullable<DateTime> nullVal = null;
                return nullVal;
            }
        }

        /// <summary>
        /// NULL gives no value; otherwise the column is read through GetDecimal.
        /// </summary>
        public static Nullable<decimal> GetNullableDecimal(IDataRecord record, int columnIndex)
        {
            if (record.IsDBNull(columnIndex))
            {
                Nullable<decimal> nullVal = null;
                return (Nullable<decimal>)nullVal;
            }
            else
            {
                return (Nullable<decimal>)GetDecimal(record, columnIndex);
            }
        }

        /// <summary>
        /// NULL gives no value; otherwise the column is read through GetInt16.
        /// </summary>
        public static Nullable<Int16> GetNullableInt16(IDataRecord record, int columnIndex)
        {
            if (record.IsDBNull(columnIndex))
            {
                Nullable<Int16> nullVal = null;
                return (Nullable<Int16>)nullVal;
            }
            else
            {
                return (Nullable<Int16>)GetInt16(record, columnIndex);
            }
        }

        /// <summary>
        /// NULL gives no value; otherwise the Int32 column is narrowed as in GetUInt16.
        /// </summary>
        public static Nullable<UInt16> GetNullableUInt16(IDataRecord record, int columnIndex)
        {
            if (record.IsDBNull(columnIndex))
            {
                Nullable<UInt16> nullVal = null;
                return (Nullable<UInt16>)nullVal;
            }
            else
            {
                return (Nullable<UInt16>)GetUInt16(record, columnIndex);
            }
        }

        /// <summary>
        /// NULL gives no value; otherwise the column is read through GetInt32.
        /// </summary>
        public static Nullable<Int32> GetNullableInt32(IDataRecord record, int columnIndex)
        {
            if (record.IsDBNull(columnIndex))
            {
                Nullable<Int32> nullVal = null;
                return (Nullable<Int32>)nullVal;
            }
            else
            {
                return (Nullable<Int32>)GetInt32(record, columnIndex);
            }
        }

        /// <summary>
        /// NULL gives no value; otherwise the Int64 column is narrowed as in GetUInt32.
        /// </summary>
        public static Nullable<UInt32> GetNullableUInt32(IDataRecord record, int columnIndex)
        {
            if (record.IsDBNull(columnIndex))
            {
                Nullable<UInt32> nullVal = null;
                return (Nullable<UInt32>)nullVal;
            }
            else
            {
                return (Nullable<UInt32>)GetUInt32(record, columnIndex);
            }
        }
        #endregion
        #endregion

        #region Enumerations

        /// <summary>
        /// Each bit marks one optional clause that is present. BuildSelectString combines them with
        /// OR and switches on the result to choose a select template.
        /// </summary>
        [Flags]
        private enum SqlParts
        {
            Nothing = 0,
            Where = 1,
            OrderBy = 2,
            Limit = 4
        };

        /// <summary>
        /// Tells PreExecuteCommand and PostExecuteCommand what kind of statement is running:
        /// DeleteKeys passes Delete, and SaveInternal passes Insert or Update depending on
        /// dho.IsAdded.
        /// </summary>
        protected enum DbOperationType
        {
            Delete,
            Insert,
            Update
        };
        #endregion
    }
}
