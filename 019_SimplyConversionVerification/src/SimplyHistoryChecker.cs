/*
 * Checks that historical tables agree across the datadict catalogue, the actual database tables,
 * the simplygrouppriv permission rows and the company's financial history settings, logging each
 * mismatch rather than fixing it. CheckHistory sorts datadict table names into three HistoricalSet
 * objects by a two-digit year suffix, then checks year counts, numbering, table existence and
 * permissions for every set, flags real tables missing from datadict, and finally runs
 * CheckFinancialHistory on the financial set. Each finding goes through LogHistoricalProblem or
 * LogSecurityProblem, which write a line and set the flags behind HasProblemsToFix and
 * HasThirdPartyProblems.
 */
using System;
using System.Collections.Generic;

using MySql.Data.MySqlClient;
using System.Data;

namespace Simply.Conversion.Verification
{
    internal class SimplyHistoryChecker : SimplyChecker
    {
        private DbEngine m_dbEngine;
        /// <summary>
        /// Set by LogHistoricalProblem and never cleared, so it stays true once any check on this
        /// instance has logged a problem.
        /// </summary>
        private bool m_hasProblems;
        /// <summary>
        /// Set only by LogSecurityProblem, which is called when a table listed in datadict lacks a
        /// simplygrouppriv row for one of its groups.
        /// </summary>
        private bool m_hasSecurityProblems;

        #region Constructor/Properties
        public SimplyHistoryChecker(DbEngine dbEngine)
        {
            m_dbEngine = dbEngine;
            m_hasProblems = false;
            m_hasSecurityProblems = false;
        }

        public override bool HasProblemsToFix
        {
            get { return m_hasProblems; }
        }
        public override bool HasThirdPartyProblems
        {
            get { return m_hasSecurityProblems; }
        }

        public override string CheckerName
        {
            get
            {
                return Conversion.Verification.Resources.Strings.VERIFICATION_HISTORICAL_DATA;
            }
        }

        protected DbEngine DbEngine
        {
            get { return m_dbEngine; }
        }
        #endregion

        /// <summary>
        /// Whether history can be verified is decided by the engine's differences object for the
        /// given engine.
        /// </summary>
        public override bool IsValidForEngine(DbEngine dbEngine)
        {
            return DbEngineDifferences.CreateDifferences(dbEngine).CanVerifyHistory;
        }

        #region Check History
        public void CheckHistory()
        {
            // Order matters: the financial set must be third, because the last step reads it as
            // setList[2].
            List<HistoricalSet> setList = new List<HistoricalSet>();
            setList.Add(new OtherHistSet());
            setList.Add(new EmployeeHistSet());
            setList.Add(new FinancialHistSet());

            // Nine steps: three UpdateProgress calls in this method and six inside
            // CheckFinancialHistory.
            VerificationEngine.Instance.Progress.AddProgress(this.CheckerName, 9, false);
            DbTable dbTable = new DbCustomTable("datadict", "SELECT TABLENAME FROM datadict");
            DataSet resultset = new DataSet();

            try
            {
                // Each datadict name is lowercased and offered to the sets in order; the break
                // keeps a name in at most one set. Names without a nonzero two-digit suffix or a
                // known stub are not kept.
                if (dbTable.AddToDataSet(m_dbEngine, resultset) && resultset.Tables[0].Rows.Count > 0)
                {
                    foreach (DataRow row in resultset.Tables[0].Rows)
                    {
                        foreach (HistoricalSet set in setList)
                        {
                            if (set.TryAddTableToThisSet((row[0] as string).ToLower()))
                                break;
                        }
                    }
                }
            }
            catch (MySqlException)
            {
                // Leaving on a MySQL error skips every later check and the RemoveProgress call at
                // the end.
                return;
            }

            VerificationEngine.Instance.Progress.UpdateProgress(1);

            #region datadict & real tables checks

            foreach (HistoricalSet set in setList)
            {
                // Every table in a set should have the same number of years; e.g. three tPySH
                // entries but two tPyS1H entries logs all the set's stubs.
                if (!set.IsSetSyncronized())
                {
                    string missing = "";
                    foreach (HistoricalTable table in set.HistTables)
                    {
                        missing += table.TableNameStub + " ";
                    }

                    LogHistoricalProblem("The historical set in the datadict table does not have the same number of historical years - " + missing);
                }
                foreach (HistoricalTable table in set.HistTables)
                {
                    // Sorts the table's entries and requires suffixes 01, 02, 03 with no gap.
                    if (!table.IsTablesSequential())
                    {
                        LogHistoricalProblem("The historical table entries in the datadict table are not sequential - " + table.TableNameStub);
                    }

                    // Tables listed in datadict must exist and have a simplygrouppriv row for each
                    // group in SecurityList; SecurityList builds a new list on each read, so
                    // groups removed for one table do not affect the next.
                    foreach (string histTable in table.TableIndexes)
                    {
                        CheckHistTableExists(histTable, true);
                        CheckHistTableSecurity(histTable, true, table.SecurityList);
                    }

                    // Financial tables are skipped here; CheckFinancialHistory probes them from
                    // nActHistSt + 1 up to 99 instead.
                    if (!(set is FinancialHistSet))
                    {
                        for (int index = 1; index <= set.MaxYears; index++)
                        {
                            // The suffix is zero-padded to two digits: index 3 gives tPySH03,
                            // index 5 gives tPySH05. A name absent from the lowercased datadict
                            // list must neither exist nor have permission rows.
                            string histTable = table.TableNameStub + (index <= 9 ? "0" : "") + index.ToString();
                            if (!table.TableIndexes.Contains(histTable.ToLower()))
                            {
                                CheckHistTableExists(histTable, false);
                                CheckHistTableSecurity(histTable, false, table.SecurityList);
                            }
                        }
                    }
                }
            }

            VerificationEngine.Instance.Progress.UpdateProgress(1);
            #endregion

            #region Check if other tables exist, but not in datadict

            // Finds tables that exist in the database but are not registered; a real table that
            // matches a stub but is absent from that table's datadict entries is logged.
            List<string> realTables = m_dbEngine.GetTableList();
            foreach (string realTable in realTables)
            {
                foreach (HistoricalSet set in setList)
                {
                    HistoricalTable table = set.IsTableInThisSet(realTable);
                    if (table == null)
                        continue; // Table is not part of this set

                    // The real name is lowercased because TableIndexes holds lowercased datadict
                    // names.
                    if (!table.TableIndexes.Contains(realTable.ToLower()))
                    {
                        LogHistoricalProblem("This historical table exists in the database, but is not in the datadict table - " + realTable);
                    }
                }
            }

            VerificationEngine.Instance.Progress.UpdateProgress(1);
            #endregion
            #region Financial History

            // Index 2 is the FinancialHistSet because of the order of the adds at the top of this
            // method.
            CheckFinancialHistory(setList[2]);

            // Runs even when CheckFinancialHistory returns early, so the progress entry is removed
            // in that case too.
            VerificationEngine.Instance.Progress.RemoveProgress();
            #endregion
        }

        private void CheckHistTableExists(string tableName, bool shouldExist)
        {
            // Existence is judged by whether this one-row select throws: no exception means the
            // table exists, whatever AddToDataSet returns.
            DbTable dbTable = new DbCustomTable(tableName, "SELECT * FROM " + tableName + " LIMIT 1");
            DataSet resultset = new DataSet();
            try
            {
                dbTable.AddToDataSet(m_dbEngine, resultset);
                if (!shouldExist)
                {
                    LogHistoricalProblem("This historical table exists, but is not in the datadict table - " + tableName);
                }
            }
            catch (MySqlException mex)
            {
                // Only MySQL error 1146 is treated as a missing table; any other MySQL error is
                // ignored and nothing is logged.
                if (mex.Number == 1146)
                {
                    if (shouldExist)
                    {
                        LogHistoricalProblem("This historical table does not exist or the .frm file is missing, but there is an entry in the datadict table - " + tableName);
                        LogHistoricalProblem("Entries for this historical table may also exist in the simplygrouppriv table - " + tableName);
                    }
                }
            }
        }
        /// <summary>
        /// With shouldExist, each group left in securityList after removing the groups returned for
        /// the table is a security problem; e.g. rows GLView and SystemAdmin for a tBgtAH table
        /// leave GLEdit to be logged. Without shouldExist, any row at all is a historical problem.
        /// MySQL errors are ignored.
        /// </summary>
        private void CheckHistTableSecurity(string tableName, bool shouldExist, List<string> securityList)
        {
            // EscapeString escapes the table name for use inside the quoted literal of the WHERE
            // clause.
            DbTable dbTable = new DbCustomTable("simplygrouppriv", "SELECT GROUPNAME FROM simplygrouppriv WHERE OBJECTNAME='" + MySqlHelper.EscapeString(tableName) + "'");
            DataSet resultset = new DataSet();
            try
            {
                if (dbTable.AddToDataSet(m_dbEngine, resultset))
                {
                    if (shouldExist)
                    {
                        foreach (DataRow row in resultset.Tables[0].Rows)
                        {
                            securityList.Remove(row[0] as string);
                        }
                        foreach (string missingGrp in securityList)
                        {
                            LogSecurityProblem("This historical table exists, but is missing an entry in the simplygrouppriv table - " + tableName + " - " + missingGrp);
                        }
                    }
                    else if (resultset.Tables[0].Rows.Count > 0)
                    {
                        LogHistoricalProblem("There are entries in simplygrouppriv table, but is not in the datadict table - " + tableName);
                    }
                }
            }
            catch (MySqlException) { }
        }

        /// <summary>
        /// Compares the financial history tables with tCompOth.nActHistSt (last_year), the row
        /// count of tActHDat (lyCount) and the related tActH* tables, making six progress steps. It
        /// stops at once if the settings cannot be read; each later query catches its own MySQL
        /// errors, so one failing check does not stop the rest.
        /// </summary>
        private void CheckFinancialHistory(HistoricalSet financialHistSet)
        {
            #region prepare
            DbTable dbTable;
            DataSet resultset;
            int last_year = 0;
            bool bHaveLYFis = false;
            DateTime sDateLY;
            DateTime fDateLY;
            long lyCount = 0;

            if (!GetFinancialHistorySettings(out last_year, out bHaveLYFis, out sDateLY, out fDateLY))
                return;
            
            dbTable = new DbCustomTable("tActHDat", "SELECT COUNT(lId) FROM tActHDat");
            resultset = new DataSet();
            try
            {
                if (dbTable.AddToDataSet(m_dbEngine, resultset) && resultset.Tables[0].Rows.Count > 0)
                {
                    // The unboxing cast needs the boxed COUNT value to be exactly a long; if the
                    // load fails or throws, lyCount stays 0.
                    lyCount = (long)resultset.Tables[0].Rows[0][0];
                }
            }
            catch (MySqlException) { }
             
            #endregion

            #region Possible problems - bHaveLYFis and tActHDat

            // Without the last-year fiscal flag no history should exist, so a nonzero nActHistSt
            // or any tActHDat row is logged.
            if (!bHaveLYFis)
            {
                if (lyCount != 0 || last_year != 0)
                {
                    LogHistoricalProblem("tCompOth.bHaveLYFis that indicates last year fiscal data exists, but tCompOth.nActHistSt is non-zero or there are entries in tActHDat");
                }
            }

            #endregion

            #region datadict & real tables checks

            // Parsed as (synced AND years differ from lyCount or last_year) OR lyCount differs
            // from last_year. E.g. a synced set with 3 years, 3 tActHDat rows and nActHistSt 2 is
            // logged; an unsynced set with lyCount and last_year both 3 is not logged here.
            if (financialHistSet.IsSetSyncronized() && (financialHistSet.Years() != lyCount || financialHistSet.Years() != last_year)
                || lyCount != last_year)
            {
                LogHistoricalProblem("The number of tables in the datadict for financial history is not in sync with tCompOth.nActHistSt or not in sync with the number of entries in tActHDat");
            }
            VerificationEngine.Instance.Progress.UpdateProgress(1);

            // Check if there are history tables that exceed the last year
            for (int index = last_year + 1; index <= financialHistSet.MaxYears; index++)
            {
                foreach (HistoricalTable table in financialHistSet.HistTables)
                {
                    string histTable = table.TableNameStub + (index <= 9 ? "0" : "") + index.ToString();
                    
                    dbTable = new DbCustomTable(histTable, "SELECT lId from " + histTable + " LIMIT 1");
                    resultset = new DataSet();

                    try
                    {
                        dbTable.AddToDataSet(m_dbEngine, resultset);
                        LogHistoricalProblem("This historical table exists, but tCompOth.nActHistSt is " + last_year.ToString() + " - " + histTable);
                    }
                    catch (MySqlException) { }
                }
            }
            VerificationEngine.Instance.Progress.UpdateProgress(1);
            #endregion

            #region Security checks

            foreach (HistoricalTable table in financialHistSet.HistTables)
            {
                // The two underscores in LIKE match exactly two characters after the stub, and the
                // descending order puts the highest suffix in the first row.
                dbTable = new DbCustomTable("simplygrouppriv", "SELECT OBJECTNAME FROM simplygrouppriv WHERE OBJECTNAME LIKE '" + table.TableNameStub + "__' GROUP BY OBJECTNAME ORDER BY OBJECTNAME DESC");
                resultset = new DataSet();
                try
                {
                    if (dbTable.AddToDataSet(m_dbEngine, resultset))
                    {
                        int last_hist_year = 0;
                        if (resultset.Tables[0].Rows.Count > 0)
                        {
                            string objectname = resultset.Tables[0].Rows[0][0] as string;
                            // The last two characters of the first row give the highest year; e.g.
                            // rows tJEH04, tJEH02, tJEH01 give 4. With no rows it stays 0.
                            last_hist_year = int.Parse(objectname.Substring(objectname.Length - 2));
                        }

                        // Both the highest suffix and the number of distinct names must equal
                        // nActHistSt; with nActHistSt 3, rows for 01, 02 and 04 fail on the
                        // highest suffix.
                        if (last_hist_year != last_year || resultset.Tables[0].Rows.Count != last_year)
                        {
                            LogHistoricalProblem("The number of entries in the simplygrouppriv table do not match tCompOth.nActHistSt or there are entries for that table that exceed tCompOth.nActHistSt - " + table.TableNameStub);
                        }
                    }
                }
                catch (MySqlException) { }
            }
            VerificationEngine.Instance.Progress.UpdateProgress(1);

            #endregion

            #region tActH* tables
            {
                List<string> tables = new List<string>();
                tables.Add("tActHInf");
                tables.Add("tActHRel");
                tables.Add("tActHRng");
                foreach (string table in tables)
                {
                    // Counts distinct nHistSet values for the table's rows joined to tActHDat;
                    // that count must equal both nActHistSt and the tActHDat row count.
                    dbTable = new DbCustomTable(table, "SELECT nHistSet FROM " + table + " LEFT JOIN tActHDat ON lActHDatId = tActHDat.lId GROUP BY nHistSet");
                    resultset = new DataSet();
                    try
                    {
                        if (dbTable.AddToDataSet(m_dbEngine, resultset))
                        {
                            if (resultset.Tables[0].Rows.Count != last_year)
                            {
                                LogHistoricalProblem("The number of historical sets do not match tCompOth.nActHistSt - " + table);
                            }
                            if (resultset.Tables[0].Rows.Count != lyCount)
                            {
                                LogHistoricalProblem("The number of historical sets in tActHDat do not match the number of historical sets in - " + table);
                            }

                            // Rows must read 1, 2, 3 in the order returned; a NULL nHistSet, from
                            // a row with no matching tActHDat entry, also counts as out of
                            // sequence.
                            for (int index = 0; index < resultset.Tables[0].Rows.Count; index++)
                            {
                                // The unboxing cast needs nHistSet to come back as a short.
                                if (resultset.Tables[0].Rows[index][0] is DBNull || index != (short)resultset.Tables[0].Rows[index][0] - 1)
                                {
                                    LogHistoricalProblem("The historical sets in this table are possibly not sequential - " + table);
                                    break;
                                }
                            }
                        }
                    }
                    catch (MySqlException) { }
                }
                VerificationEngine.Instance.Progress.UpdateProgress(1);
            }
            #endregion

            #region tActH* tables sync check

            // Both tables should cover the same tActHDat ids; the counts are compared first, then
            // the grouped ids position by position.
            DbTable dbTable1 = new DbCustomTable("tActHDpt", "SELECT lActHDatId FROM tActHDpt GROUP BY lActHDatId");
            DataSet resultset1 = new DataSet();

            DbTable dbTable2 = new DbCustomTable("tActHDrl", "SELECT lActHDatId FROM tActHDrl GROUP BY lActHDatId");
            DataSet resultset2 = new DataSet();
            try
            {
                // The && means tActHDrl is not queried when the tActHDpt load fails.
                if (dbTable1.AddToDataSet(m_dbEngine, resultset1) && dbTable2.AddToDataSet(m_dbEngine, resultset2))
                {
                    if (resultset1.Tables[0].Rows.Count != resultset2.Tables[0].Rows.Count)
                    {
                        LogHistoricalProblem("There are missing historical department data sets in either - tActHDpt tActHDrl");
                    }
                    else 
                    {
                        for (int index = 0; index < resultset1.Tables[0].Rows.Count; index++)
                        {
                            // The unboxing casts need both id columns to come back as int.
                            if ((int)resultset1.Tables[0].Rows[index][0] != (int)resultset2.Tables[0].Rows[index][0])
                            {
                                LogHistoricalProblem("The historical department data sets are not in sync - tActHDpt tActHDrl");
                                break;
                            }
                        }
                    }
                }
            }
            catch (MySqlException) { }

            VerificationEngine.Instance.Progress.UpdateProgress(1);
            #endregion

            #region tActHDat entries check

            // Ordered by nHistSet so row index 0 must hold set 1, index 1 set 2, and so on.
            dbTable = new DbCustomTable("tActHDat", "SELECT nHistSet, dtSDate, dtFDate FROM tActHDat ORDER BY nHistSet");
            resultset = new DataSet();

            try
            {
                if (dbTable.AddToDataSet(m_dbEngine, resultset))
                {
                    for (int index = 0; index < resultset.Tables[0].Rows.Count; index++)
                    {
                        short nHistSet = (short)resultset.Tables[0].Rows[index][0];
                        // E.g. sets 1, 2, 4 fail at index 2, since 2 != 4 - 1.
                        if (index != (short)resultset.Tables[0].Rows[index][0] - 1)
                        {
                            LogHistoricalProblem("The historical sets in this table are not sequential - tActHDat");
                            break;
                        }
                    }

                    // dates check
                    for (int index = 0; index < resultset.Tables[0].Rows.Count; index++)
                    {
                        short nHistSet = (short)resultset.Tables[0].Rows[index][0];
                        DateTime dtSDate = (DateTime)resultset.Tables[0].Rows[index][1];
                        DateTime dtFDate = (DateTime)resultset.Tables[0].Rows[index][2];

                        // Set 1 must not reuse the company's last-year dates; matching either the
                        // start or the end date logs a problem.
                        if (nHistSet == 1)
                        {
                            if (DateTime.Compare(dtSDate, sDateLY) == 0 || DateTime.Compare(dtFDate, fDateLY) == 0)
                            {
                                LogHistoricalProblem("The first historical set's dates equals last year dates (tCompany.dtSDateLY, tCompany.dtFDateLY) - tActHDat (nHistSet=1)");
                            }
                        }

                        // Each set's journal table is tJEH plus the two-digit set number; e.g. set
                        // 7 reads tJEH07.
                        string tableStub = "tJEH" + (nHistSet <= 9 ? "0" : "") + nHistSet.ToString();
                        DbTable oDbTable = new DbCustomTable(tableStub, "SELECT Min(dtJourDate) AS MinDate, Max(dtJourDate) AS MaxDate FROM " + tableStub);
                        DataSet oResultset = new DataSet();
                        // This query has no try of its own, so a MySQL error here, such as a
                        // missing tJEH table, ends the whole dates loop through the outer catch.
                        if (oDbTable.AddToDataSet(m_dbEngine, oResultset) && oResultset.Tables[0].Rows.Count > 0)
                        {
                            // Journal dates must fall inside the set's fiscal range: an earliest
                            // date before dtSDate or a latest date after dtFDate is logged. A NULL
                            // minimum or maximum, as an empty table gives, skips that side.
                            if ((oResultset.Tables[0].Rows[0][0] is DateTime && DateTime.Compare(dtSDate, (DateTime)oResultset.Tables[0].Rows[0][0]) > 0) ||
                                (oResultset.Tables[0].Rows[0][1] is DateTime && DateTime.Compare(dtFDate, (DateTime)oResultset.Tables[0].Rows[0][1]) < 0))
                            {
                                LogHistoricalProblem("Journal entries in this historical table are outside the fiscal start or end date - " + tableStub);
                            }
                        }
                    }
                }
            }
            catch (MySqlException) { }

            VerificationEngine.Instance.Progress.UpdateProgress(1);
	        #endregion
        }

        /// <summary>
        /// Reads nActHistSt and bHaveLYFis from tCompOth and the last-year dates from tCompany.
        /// Returns false only on a MySQL error; an empty result or a failed load keeps the defaults
        /// (zero, false and the default DateTime) and still returns true.
        /// </summary>
        private bool GetFinancialHistorySettings(out int actHistSt, out bool haveLYFis, out DateTime startDateLY, out DateTime endDateLY)
        {
            actHistSt = 0;
            haveLYFis = false;
            startDateLY = new DateTime();
            endDateLY = new DateTime();

            DbTable dbTable = new DbCustomTable("tCompOth", "SELECT nActHistSt, bHaveLYFis FROM tCompOth");
            DataSet resultset = new DataSet();
            try
            {
                if (dbTable.AddToDataSet(m_dbEngine, resultset) && resultset.Tables[0].Rows.Count > 0)
                {
                    actHistSt = (short)resultset.Tables[0].Rows[0][0];
                    // The flag is read as a byte, and any nonzero value counts as true.
                    haveLYFis = (byte)resultset.Tables[0].Rows[0][1] != (byte)0;
                }
            }
            catch (MySqlException)
            {
                return false;
            }

            dbTable = new DbCustomTable("tCompany", "SELECT dtSDateLY, dtFDateLY FROM tCompany");
            resultset = new DataSet();
            try
            {
                if (dbTable.AddToDataSet(m_dbEngine, resultset) && resultset.Tables[0].Rows.Count > 0)
                {
                    // A NULL date is not a DateTime, so that value keeps its default.
                    if (resultset.Tables[0].Rows[0][0] is DateTime)
                    {
                        startDateLY = (DateTime)resultset.Tables[0].Rows[0][0];
                    }
                    if (resultset.Tables[0].Rows[0][1] is DateTime)
                    {
                        endDateLY = (DateTime)resultset.Tables[0].Rows[0][1];
                    }
                }
            }
            catch (MySqlException)
            {
                return false;
            }

            return true;
        }

        #endregion

        /// <summary>
        /// Both log methods write the same prefix; they differ only in which flag they set.
        /// </summary>
        private void LogHistoricalProblem(string message)
        {
            LogManager.Instance.LogEngine.WriteRawLine("# HISTORICAL DATA PROBLEM:  " + message);
            m_hasProblems = true;
        }
        private void LogSecurityProblem(string message)
        {
            LogManager.Instance.LogEngine.WriteRawLine("# HISTORICAL DATA PROBLEM:  " + message);
            m_hasSecurityProblems = true;
        }

        #region HistoricalTable - Budget/Project, EmployeeHistTable, FinancialHistTable
        /// <summary>
        /// tBgtAH and tPjBFH are the Budget History and Project History tables
        /// EmployeeHistTable is Employee History tables
        /// FinancialHistTable is Financial History tables
        /// </summary>
        protected abstract class HistoricalTable
        {
            public abstract string TableNameStub { get; }
            public abstract List<string> SecurityList { get; }
            private List<string> m_TableIndexes = new List<string>();

            public List<string> TableIndexes { get { return m_TableIndexes; } }

            /// <summary>
            /// Sorts TableIndexes in place, then requires the suffixes after the stub to run 1, 2,
            /// 3 with no gap or duplicate; e.g. tpysh01, tpysh02, tpysh04 fails at the third. An
            /// empty list counts as sequential.
            /// </summary>
            public bool IsTablesSequential()
            {
                int index = 1;
                m_TableIndexes.Sort();
                foreach (string indexStr in m_TableIndexes)
                {
                    // The stub length is used to cut the lowercased name, which works because
                    // ToLower keeps the stub's length.
                    string s = indexStr.Substring(TableNameStub.Length);
                    if (index != int.Parse(s))
                        return false;

                    index++;
                }
                return true;
            }
        }
        #region Historical
        protected class tBgtAH : HistoricalTable
        {
            public override string TableNameStub
            {
                get { return "tBgtAH"; }
            }
            /// <summary>
            /// Each read builds a new list, so callers may remove groups from it without changing
            /// later reads.
            /// </summary>
            public override List<string> SecurityList
            {
                get
                {
                    List<string> result = new List<string>();
                    result.Add("GLView");
                    result.Add("GLEdit");
                    result.Add("SystemAdmin");

                    return result;
                }
            }
        }

        protected class tPjBFH : HistoricalTable
        {
            public override string TableNameStub
            {
                get { return "tPjBFH"; }
            }
            public override List<string> SecurityList
            {
                get
                {
                    List<string> result = new List<string>();
                    result.Add("ProjView");
                    result.Add("ProjEdit");
                    result.Add("SystemAdmin");

                    return result;
                }
            }
        }
        #endregion
        #region Employee
        protected abstract class EmployeeHistTable : HistoricalTable
        {
            public override List<string> SecurityList
            {
                get
                {
                    List<string> result = new List<string>();
                    result.Add("PrlView");
                    result.Add("PrlEdit");
                    result.Add("SystemAdmin");

                    return result;
                }
            }
        }
        protected class tPySH : EmployeeHistTable
        {
            public override string TableNameStub
            {
                get { return "tPySH"; }
            }
        }
        protected class tPyS1H : EmployeeHistTable
        {
            public override string TableNameStub
            {
                get { return "tPyS1H"; }
            }
        }
        protected class tPyS2H : EmployeeHistTable
        {
            public override string TableNameStub
            {
                get { return "tPyS2H"; }
            }
        }
        #endregion
        #region Financial
        protected abstract class FinancialHistTable : HistoricalTable
        {
            public override List<string> SecurityList
            {
                get
                {
                    List<string> result = new List<string>();
                    result.Add("GLEdit");
                    result.Add("APEdit");
                    result.Add("AREdit");
                    result.Add("PrlEdit");
                    result.Add("InvEdit");
                    result.Add("Common");
                    result.Add("SystemAdmin");

                    return result;
                }
            }
        }

        protected class tGMscH : FinancialHistTable
        {
            public override string TableNameStub
            {
                get { return "tGMscH"; }
            }
        }
        protected class tJEAH : FinancialHistTable
        {
            public override string TableNameStub
            {
                get { return "tJEAH"; }
            }
        }
        protected class tJEH : FinancialHistTable
        {
            public override string TableNameStub
            {
                get { return "tJEH"; }
            }
        }
        protected class tJEPH : FinancialHistTable
        {
            public override string TableNameStub
            {
                get { return "tJEPH"; }
            }
        }
        protected class tJEPHH : FinancialHistTable
        {
            public override string TableNameStub
            {
                get { return "tJEPHH"; }
            }
        }
        protected class tJETH : FinancialHistTable
        {
            public override string TableNameStub
            {
                get { return "tJETH"; }
            }
        }
        #endregion
        #endregion
        #region HistorySet - OtherHistSet, EmployeeHistSet, FinancialHistSet
        protected abstract class HistoricalSet
        {
            public abstract int MaxYears { get; }
            private List<HistoricalTable> m_list = new List<HistoricalTable>();

            public List<HistoricalTable> HistTables
            {
                get { return m_list; }
            }

            /// <summary>
            /// Splits off the last two characters as the year; a non-numeric suffix, 00 or a name
            /// shorter than three characters returns null. The rest is matched against each stub
            /// ignoring case; e.g. tpys1h03 gives year 3 and stub tpys1h, which matches tPyS1H.
            /// </summary>
            public HistoricalTable IsTableInThisSet(string table)
            {
                if (table == null || table.Length < 3)
                    return null;

                int holder;
                // A failed parse leaves holder at 0, so a non-numeric suffix is rejected by the
                // check below.
                int.TryParse(table.Substring(table.Length - 2), out holder);
                if (holder == 0)
                {
                    return null;
                }

                string tableStub = table.Remove(table.Length - 2);
                foreach (HistoricalTable histTable in HistTables)
                {
                    if (string.Equals(histTable.TableNameStub.ToLower(), tableStub.ToLower()))
                        return histTable;
                }
                return null;
            }

            public bool TryAddTableToThisSet(string table)
            {
                HistoricalTable histTable = IsTableInThisSet(table);
                if (histTable != null)
                {
                    // The full name, not the year, is stored; the year checks read the suffix back
                    // out of it.
                    histTable.TableIndexes.Add(table);
                    return true;
                }
                return false;
            }

            public bool IsSetSyncronized()
            {
                // HistTables[0] is read without a check; every set shown adds its tables in its
                // constructor.
                int count = HistTables[0].TableIndexes.Count;
                foreach (HistoricalTable table in HistTables)
                {
                    if (count != table.TableIndexes.Count)
                        return false;
                }
                return true;
            }
            /// <summary>
            /// The first table's entry count stands for the set's number of years.
            /// </summary>
            public int Years()
            {
                if (HistTables.Count > 0)
                {
                    return HistTables[0].TableIndexes.Count;
                }
                return 0;
            }
        }
        protected class OtherHistSet : HistoricalSet
        {
            public OtherHistSet()
            {
                HistTables.Add(new tBgtAH());
                HistTables.Add(new tPjBFH());
            }

            /// <summary>
            /// Upper bound of the year scan in CheckHistory; years 1 to 5 missing from datadict
            /// must not exist.
            /// </summary>
            public override int MaxYears { get { return 5; } }
        }
        protected class EmployeeHistSet : HistoricalSet
        {
            public EmployeeHistSet()
            {
                HistTables.Add(new tPySH());
                HistTables.Add(new tPyS1H());
                HistTables.Add(new tPyS2H());
            }

            public override int MaxYears { get { return 5; } }
        }
        protected class FinancialHistSet : HistoricalSet
        {
            public FinancialHistSet()
            {
                HistTables.Add(new tGMscH());
                HistTables.Add(new tJEAH());
                HistTables.Add(new tJEH());
                HistTables.Add(new tJEPH());
                HistTables.Add(new tJEPHH());
                HistTables.Add(new tJETH());
            }

            /// <summary>
            /// 99 is the largest two-digit suffix; CheckFinancialHistory probes up to it past
            /// nActHistSt.
            /// </summary>
            public override int MaxYears { get { return 99; } }
        }
        #endregion
    }
}
