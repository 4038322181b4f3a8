/*
 * Holds the access rights for one table as two maps from name to number, one for groups and one
 * for users, and moves them to and from a DBRIGHTS table inside a DataSet. Each row carries the
 * table name, a group flag, the group or user name and the rights number, so rights for many
 * tables can share one DataTable. GetFromDataSet reads only the rows for this table. AddToDataSet
 * appends a row for each map entry, creating the DataTable from TableSchema when the DataSet lacks
 * it.
 */
using System;
using System.IO.Compression;
using System.Data;
using System.Data.Common;
using System.Collections.Generic;
using System.Windows.Forms;

using LorriTo.Globals;

namespace Simply.Conversion.Verification
{
    internal class DbSecurity
    {
        public const string TABLE_NAME = "DBRIGHTS";
        public const string FIELD_TABLENAME = "TABLENAME";
        public const string FIELD_ISGROUP = "ISGROUP";
        public const string FIELD_NAME = "NAME";
        public const string FIELD_RIGHTS = "RIGHTS";
        private string m_tableName;
        private Dictionary<string, int> m_groupRights;
        private Dictionary<string, int> m_userRights;
        public string TableName { get { return m_tableName; } }
        public Dictionary<string, int> GroupRights { get { return m_groupRights; } }
        public Dictionary<string, int> UserRights { get { return m_userRights; } }
        /// <summary>
        /// Builds a new, empty DataTable on every read.
        /// </summary>
        public DataTable TableSchema
        {
            get
            {
                DataTable dataTable = new DataTable(TABLE_NAME);
                dataTable.Columns.Add(FIELD_TABLENAME, Type.GetType("System.String"));
                dataTable.Columns.Add(FIELD_ISGROUP, Type.GetType("System.Byte"));
                dataTable.Columns.Add(FIELD_NAME, Type.GetType("System.String"));
                dataTable.Columns.Add(FIELD_RIGHTS, Type.GetType("System.Int32"));
                return dataTable;
            }
        }
        public DbSecurity(string tableName)
        {
            m_tableName = string.Copy(tableName);
            m_groupRights = new Dictionary<string, int>();
            m_userRights = new Dictionary<string, int>();
        }
        /// <summary>
        /// A name that is already present has its value replaced rather than causing an error.
        /// </summary>
        public void AddGroupPermission(string groupName, int permission)
        {
            if (m_groupRights.ContainsKey(groupName))
            {
                m_groupRights[groupName] = permission;
            }
            else
            {
                m_groupRights.Add(groupName, permission);
            }
        }
        /// <summary>
        /// Same replace-on-duplicate rule as for groups.
        /// </summary>
        public void AddUserPermission(string userName, int permission)
        {
            if (m_userRights.ContainsKey(userName))
            {
                m_userRights[userName] = permission;
            }
            else
            {
                m_userRights.Add(userName, permission);
            }
        }
        public bool GetFromDataSet(DataSet dataSet)
        {
            DataTable dataTable;
            DataRow[] dataRows;
            if (dataSet.Tables.Contains(TABLE_NAME))
            {
                try
                {
                    dataTable = dataSet.Tables[TABLE_NAME];
                    // Single quotes are doubled for the filter expression, so a table named O'Hara
                    // gives TABLENAME = 'O''Hara'.
                    dataRows = dataTable.Select(string.Format("{0} = '{1}'", FIELD_TABLENAME, m_tableName.Replace("'", "''")));
                    foreach (DataRow dataRow in dataRows)
                    {
                        // ISGROUP must hold a byte; 1 marks a group and any other value marks a
                        // user.
                        if ((byte)dataRow[FIELD_ISGROUP] == 1)
                        {
                            // Add throws on a name already in the map. The catch below logs it and
                            // returns false, and entries read before it are kept.
                            m_groupRights.Add((string)dataRow[FIELD_NAME], (int)dataRow[FIELD_RIGHTS]);
                        }
                        else
                        {
                            m_userRights.Add((string)dataRow[FIELD_NAME], (int)dataRow[FIELD_RIGHTS]);
                        }
                    }
                }
                catch (Exception e)
                {
                    LogManager.Instance.LogEngine.WriteException(e);
                    return false;
                }
                return true;
            }
            // Returns false when the DataSet has no DBRIGHTS table, leaving the maps unchanged.
            return false;
        }
        public bool AddToDataSet(DataSet dataSet)
        {
            DataTable dataTable;
            try
            {
                if (!dataSet.Tables.Contains(TABLE_NAME))
                {
                    dataSet.Tables.Add(TableSchema);
                }
                dataTable = dataSet.Tables[TABLE_NAME];

                // Existing rows are neither removed nor matched, so calling this twice adds each
                // entry twice.
                foreach (string key in m_groupRights.Keys)
                {
                    dataTable.Rows.Add(new object[] {
                                                        m_tableName, 
                                                        true, 
                                                        key, 
                                                        m_groupRights[key]
                                                    });
                }

                foreach (string key in m_userRights.Keys)
                {
                    dataTable.Rows.Add(new object[] {
                                                        m_tableName, 
                                                        false, 
                                                        key, 
                                                        m_userRights[key]
                                                    });
                }
            }
            catch (DbException e)
            {
                // Only DbException is caught here; other exceptions from adding rows pass to the
                // caller.
                LogManager.Instance.LogEngine.WriteException(e);
                return false;
            }
            return true;
        }
    }
}
