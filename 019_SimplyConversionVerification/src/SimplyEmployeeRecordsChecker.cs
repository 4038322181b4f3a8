using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Checks the tables for valid employee records
    /// </summary>
    internal class SimplyEmployeeRecordsChecker : SimplyRecordsChecker
    {
        #region Member Variables

        private List<SimplyDataRowInvalidRecord> m_employeeRecordList;

        #endregion

        #region Constants

        private static readonly int MaxIncDetails = 29;
        private static readonly int MaxDedDetails = 29;

        #endregion

        #region Constructors

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="dbEngine">Database engine used to run checker operations.</param>
        /// <param name="dbVersion">Version information for database.</param>
        public SimplyEmployeeRecordsChecker(DbEngine dbEngine, SimplyVersionInfo dbVersion)
            : base(dbEngine, dbVersion) 
        {
            m_employeeRecordList = new List<SimplyDataRowInvalidRecord>();
        }

        #endregion  

        #region Properties

        /// <summary>
        /// Gets the display name of the records checker.
        /// </summary>
        public override string CheckerName
        {
            get { return Simply.Conversion.Verification.Resources.Strings.VERIFICATION_RECORDS_EMPLOYEE; }
        }
        /// <summary>
        /// Gets a generic list of SimplyInvalidRecords contained in EmployeeRecordList.
        /// </summary>
        public override List<SimplyInvalidRecord> RecordsToFixList
        {
            get
            {
                List<SimplyInvalidRecord> list = new List<SimplyInvalidRecord>();
                foreach (SimplyDataRowInvalidRecord invalidRecord in this.EmployeeRecordList)
                {
                    list.Add(invalidRecord);
                }
                return list;
            }
        }
        /// <summary>
        /// Gets whether there is a list of employee records that can be fixed.
        /// </summary>
        public override bool HasRecordsToFix
        {
            get { return m_employeeRecordList.Count > 0; }
        }
        /// <summary>
        /// Gets the list of invalid employee records.
        /// </summary>
        protected List<SimplyDataRowInvalidRecord> EmployeeRecordList
        {
            get { return m_employeeRecordList; }
        }
        #endregion

        #region Public methods

        /// <summary>
        /// Gets whether the checker is valid for the database engine.
        /// </summary>
        /// <param name="dbEngine">Database engine type.</param>
        /// <returns>True if checker is valid for the database engine and false otherwise.</returns>
        public override bool IsValidForEngine(DbEngine dbEngine)
        {
            return DbEngineDifferences.CreateDifferences(dbEngine).CanVerifyEmployeeRecords;
        }
        /// <summary>
        /// Checks for any invalid employee records.
        /// </summary>
        public override void CheckRecords()
        {
            VerificationEngine.Instance.Progress.AddProgress(CheckerName, 4, false);
            CheckEmployeeRecords(true, true);
            VerificationEngine.Instance.Progress.UpdateProgress(1);
            CheckEmployeeRecords(true, false);
            VerificationEngine.Instance.Progress.UpdateProgress(1);
            CheckEmployeeRecords(false, true);
            VerificationEngine.Instance.Progress.UpdateProgress(1);
            CheckEmployeeRecords(false, false);
            VerificationEngine.Instance.Progress.UpdateProgress(1);
            VerificationEngine.Instance.Progress.RemoveProgress();
        }
        /// <summary>
        /// Creates a records fixer for SimplyEmployeeRecordsChecker.
        /// </summary>
        /// <returns>A records fixer for SimplyEmployeeRecordsChecker.</returns>
        public override SimplyRecordsFixer CreateRecordsFixer()
        {
            return new SimplyEmployeeRecordsFixer(DbEngine);
        }
        #endregion

        #region Helpers
        /// <summary>
        /// Checks the payroll employee records for invalid entries.
        /// </summary>
        /// <param name="checkIncome">True to check income records, false to check deduction records.</param>
        /// <param name="checkThisYear">True to check this year records, false to check last year records.</param>
        private void CheckEmployeeRecords(bool checkIncome, bool checkThisYear)
        {
            int maxDetails = (checkIncome) ? MaxIncDetails : MaxDedDetails;
            string empTable = string.Empty;
            if (checkIncome && checkThisYear)
                empTable = "tEmpPy1";
            else if (checkIncome && !checkThisYear)
                empTable = "tPySLY1";
            else if (!checkIncome && checkThisYear)
                empTable = "tEmpPy2";
            else if (!checkIncome && !checkThisYear)
                empTable = "tPySLY2";
            DbCustomTable table = new DbCustomTable(empTable, "SELECT lEmpId FROM ((SELECT lEmpId, Count(lEmpId) AS DetCount FROM " + empTable + " GROUP BY lEmpId) AS Temp) WHERE DetCount <> " + maxDetails.ToString());
            DataSet ds = new DataSet();
            try
            {
                if (table.AddToDataSet(DbEngine, ds))
                {
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        foreach(DataRow row in ds.Tables[0].Rows)
                        {
                            m_employeeRecordList.Add(new SimplyDataRowInvalidRecord(row, checkIncome, checkThisYear, true, SimplyInvalidRecord.SimplyRecordOperation.Unspecified));
                            LogManager.Instance.LogEngine.WriteRawLine("# EMPLOYEE DATA PROBLEM:  In table " + empTable + ", lEmpId = " + ((int)row[0]).ToString() + " should have " + maxDetails.ToString() + " records");
                        }
                    }
                }
            }
            catch (MySql.Data.MySqlClient.MySqlException)
            {
                // Ignore error.
            }
            string empField = (checkIncome) ? "lIncId" : "lDedId";
            table = new DbCustomTable(empTable, "SELECT lEmpId FROM " + empTable + " WHERE " + empField + " < 1 OR " + empField + " > " + maxDetails.ToString());
            ds = new DataSet();
            try
            {
                if (table.AddToDataSet(DbEngine, ds))
                {
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        foreach (DataRow row in ds.Tables[0].Rows)
                        {
                            m_employeeRecordList.Add(new SimplyDataRowInvalidRecord(row, checkIncome, checkThisYear, false, SimplyInvalidRecord.SimplyRecordOperation.Unspecified));
                            LogManager.Instance.LogEngine.WriteRawLine("# EMPLOYEE DATA PROBLEM:  In table " + empTable + ", lEmpId = " + ((int)row[0]).ToString() + " has invalid records");
                        }
                    }
                }
            }
            catch (MySql.Data.MySqlClient.MySqlException)
            {
                // Ignore error.
            }
        }
        #endregion

        #region Helper Classes

        /// <summary>
        /// Defines an invalid record that is in a database data set.
        /// </summary>
        protected class SimplyDataRowInvalidRecord : SimplyInvalidRecord
        {
            #region Member Variables

            private DataRow m_dataRow;
            private bool m_incomeTable;
            private bool m_thisYear;
            private bool m_fixable;

            #endregion

            #region Constructors

            /// <summary>
            /// Constructor.
            /// </summary>
            /// <param name="row">Data row containing employee info.</param>
            /// <param name="incomeTable">True if this is an income record.</param>
            /// <param name="thisYear">True if this is this year's record.</param>
            /// <param name="fixable">True if the record can be fixed or false if it cannot.</param>
            /// <param name="operation">How this record should be fixed.</param>
            public SimplyDataRowInvalidRecord(DataRow row, bool incomeTable, bool thisYear, bool fixable, SimplyRecordOperation operation)
                : base(row.Table.TableName, operation)
            {
                m_dataRow = row;
                m_incomeTable = incomeTable;
                m_thisYear = thisYear;
                m_fixable = fixable;
            }

            #endregion

            #region Properties

            /// <summary>
            /// The data row object.
            /// </summary>
            public DataRow DataRow
            {
                get { return m_dataRow; }
            }
            /// <summary>
            /// The employee id.
            /// </summary>
            public int EmpId
            {
                get { return (int)m_dataRow[0]; }
            }
            /// <summary>
            /// True if this is an income record.
            /// </summary>
            public bool IncomeTable
            {
                get { return m_incomeTable; }
            }
            /// <summary>
            /// True if this is this year's record.
            /// </summary>
            public bool ThisYear
            {
                get { return m_thisYear; }
            }
            /// <summary>
            /// True if this record can be fixed.
            /// </summary>
            public bool Fixable
            {
                get { return m_fixable; }
            }

            #endregion
        }
        /// <summary>
        /// Routines for fixing invalid employee records.
        /// </summary>
        protected class SimplyEmployeeRecordsFixer : SimplyRecordsFixer
        {
            #region Member Variables

            private DataSet m_dataSetInc;
            private DataSet m_dataSetDed;
            private short m_calYear;

            #endregion

            #region Constructors

            /// <summary>
            /// Constructor.
            /// </summary>
            /// <param name="dbEngine">Engine used for database operations.</param>
            public SimplyEmployeeRecordsFixer(DbEngine dbEngine)
                : base(dbEngine)
            {
                m_dataSetInc = null;
                m_dataSetDed = null;
                m_calYear = 1900;
            }

            #endregion

            #region Overridden Methods

            /// <summary>
            /// Fixes all employee records.
            /// </summary>
            /// <param name="checker">SimplyRecordsChecker object containing invalid records.</param>
            /// <returns>True if employee records were fixed and false if an error occurred.</returns>
            public override bool FixInvalidRecords(SimplyRecordsChecker checker)
            {
                checker.HasFixedProblems = FixEmployeeRecords(checker as SimplyEmployeeRecordsChecker);
                return checker.HasFixedProblems;
            }
            #endregion

            #region Member Functions

            /// <summary>
            /// Fixes the employee payroll records.
            /// </summary>
            /// <param name="checker">SimplyEmployeeRecordsChecker object containing list of employee records to be fixed.</param>
            /// <returns>True if employee records were fixed without an error or false otherwise.</returns>
            private bool FixEmployeeRecords(SimplyEmployeeRecordsChecker checker)
            {
                bool success = true;
                List<SimplyDataRowInvalidRecord> recordList = checker.EmployeeRecordList;
                VerificationEngine.Instance.Progress.AddProgress(checker.CheckerName, recordList.Count, false);
                try
                {
                    DbEngine.OpenConnection();
                    success = GetPayrollSettings();
                    if (!success)
                        return false;
                    foreach (SimplyDataRowInvalidRecord invalidRecord in recordList)
                    {
                        VerificationEngine.Instance.Progress.UpdateProgress(1);
                        if (!invalidRecord.Fixable)
                        {
                            success = false;
                            continue;
                        }
                        try
                        {
                            DbDataAdapter adapter = DbEngine.GetDataAdapterForTable(invalidRecord.TableName, "SELECT * FROM " + invalidRecord.TableName + " WHERE lEmpId = " + invalidRecord.EmpId.ToString());
                            DataTable table = new DataTable();
                            adapter.Fill(table);
                            bool fixOK = CreateMissingRows(table, invalidRecord);
                            if (fixOK && table.GetChanges() != null)
                            {
                                DataTable changes = table.GetChanges();
                                foreach (DataRow row in changes.Rows)
                                {
                                    LogManager.Instance.LogEngine.WriteRecordOperation(LogEngine.LogDbDataOperation.Add, invalidRecord.TableName, GetRecordRowFields(row));
                                }
                                adapter.Update(changes);
                                table.AcceptChanges();
                            }
                            success &= fixOK;               
                        }
                        catch(Exception e)
                        {
                            LogManager.Instance.LogEngine.WriteException(e);
                            success = false;
                        }
                    }    
                }
                catch(Exception e)
                {
                   LogManager.Instance.LogEngine.WriteException(e);
                   success = false;
                }
                finally
                {
                    DbEngine.CloseConnection();
                }
                VerificationEngine.Instance.Progress.RemoveProgress();
                return success;
            }
            /// <summary>
            /// Gets the payroll settings from the database.
            /// </summary>
            /// <returns>True if settings were obtained without an error and false otherwise.</returns>
            private bool GetPayrollSettings()
            {
                DbTable table = new DbCustomTable("tCompany", "SELECT nCurrCalYr FROM tCompOth");
                DataSet ds = new DataSet();
                try
                {
                    if (table.AddToDataSet(DbEngine, ds) && ds.Tables[0].Rows.Count > 0)
                    {
                        m_calYear = (short)((short)1900 + (short)ds.Tables[0].Rows[0][0]);
                    }
                }
                catch (MySql.Data.MySqlClient.MySqlException)
                {
                    return false;
                }
                table = new DbCustomTable("tCompPy5", "SELECT lId, lLnkAcAcc, nType FROM tCompPy5");
                m_dataSetInc = new DataSet();
                try
                {
                    table.AddToDataSet(DbEngine, m_dataSetInc);
                    if (m_dataSetInc.Tables[0].Rows.Count != MaxIncDetails)
                        return false;
                }
                catch (MySql.Data.MySqlClient.MySqlException)
                {
                    return false;
                }
                table = new DbCustomTable("tCompPy6", "SELECT lId, lLnkAcAcc FROM tCompPy6");
                m_dataSetDed = new DataSet();
                try
                {
                    table.AddToDataSet(DbEngine, m_dataSetDed);
                    if (m_dataSetDed.Tables[0].Rows.Count != MaxDedDetails)
                        return false;
                }
                catch (MySql.Data.MySqlClient.MySqlException)
                {
                    return false;
                }
                return true;
            }
            /// <summary>
            /// Gets the payroll income type for a given income id.
            /// </summary>
            /// <param name="incId">Income Id for which to get the income type.</param>
            /// <returns>Income type for income id.</returns>
            private short GetIncType(int incId)
            {
                if (m_dataSetInc != null)
                {
                    foreach (DataRow row in m_dataSetInc.Tables[0].Rows)
                    {
                        if ((int)row[0] == incId)
                            return (short)row[2];
                    }
                }
                return 0;
            }
            /// <summary>
            /// Gets whether an income id is used in payroll slips for an employee.
            /// </summary>
            /// <param name="empId">Employee id.</param>
            /// <param name="incId">Income method id.</param>
            /// <returns>True if used in payroll sliups and false otherwise.</returns>
            private bool GetIncUsed(int empId, int incId)
            {
                bool used = false;
                switch (incId)
                {
                    case 1:
                    case 2:
                    case 4:
                    case 5:
                        used = true;
                        break;
                    case 3:
                        if (GetEmpProvNum(empId) == 9)
                            used = true;
                        break;
                    default:
                        if (m_dataSetInc != null)
                        {
                            foreach (DataRow row in m_dataSetInc.Tables[0].Rows)
                            {
                                if ((int)row[0] == incId && (int)row[1] > 0)
                                {
                                    used = GetIncDedUsedInPayrollDetails(empId, incId, "tPyDet1", "lIncId");
                                    break;
                                }
                            }
                        }
                        break;
                }
                return used;
            }
            /// <summary>
            /// Gets whether a deduction id is used in payroll slips for an employee.
            /// </summary>
            /// <param name="empId">Employee id.</param>
            /// <param name="dedId">Deduction method id.</param>
            /// <returns>True if used in payroll sliups and false otherwise.</returns>
            private bool GetDedUsed(int empId, int dedId)
            {
                bool used = false;
                switch (dedId)
                {
                    case 1:
                    case 2:
                    case 3:
                    case 4:
                    case 5:
                    case 8:
                        used = true;
                        break;
                    case 6:
                        {
                            short provNum = GetEmpProvNum(empId);
                            if (provNum == 9 || provNum == 5 || provNum == 12)
                                used = true;
                            break;
                        }
                    case 7:
                    case 29:
                        if (GetEmpProvNum(empId) == 9)
                            used = true;
                        break;
                    default:
                        if (m_dataSetDed != null)
                        {
                            foreach (DataRow row in m_dataSetDed.Tables[0].Rows)
                            {
                                if ((int)row[0] == dedId && (int)row[1] > 0)
                                {
                                    used = GetIncDedUsedInPayrollDetails(empId, dedId, "tPyDet2", "lDedId");
                                    break;
                                }
                            }
                        }
                        break;
                }
                return used;
            }
            /// <summary>
            /// Gets the province number for a given employee.
            /// </summary>
            /// <param name="empId">Employee id.</param>
            /// <returns>The employees province number</returns>
            private short GetEmpProvNum(int empId)
            {
                short nProv = 0;
                DbTable table = new DbCustomTable("tEmp", "SELECT nProvNum FROM tEmp WHERE lId=" + empId.ToString());
                DataSet ds = new DataSet();
                try
                {
                    if (table.AddToDataSet(DbEngine, ds) && ds.Tables[0].Rows.Count > 0)
                    {
                        nProv = (short)ds.Tables[0].Rows[0][0];
                    }
                }
                catch (MySql.Data.MySqlClient.MySqlException)
                {
                }
                return nProv;
            }
            /// <summary>
            /// Gets whether an income or deduction id is used in payroll slips.
            /// </summary>
            /// <param name="empId">Employee id.</param>
            /// <param name="inc_ded_Id">Income or deduction id to check.</param>
            /// <param name="PyDetailTable">Payroll detail table to check.</param>
            /// <param name="inc_ded_field">Income or deduction id field in the payroll detail table.</param>
            /// <returns>True if the income or deduction id is used in payroll slips and false otherwise.</returns>
            private bool GetIncDedUsedInPayrollDetails(int empId, int inc_ded_Id, string PyDetailTable, string inc_ded_field)
            {
                string sql = "SELECT lId FROM tPyDet INNER JOIN " + PyDetailTable + " ON lId=lDetId WHERE tPyDet.lEmpId="
                    + empId.ToString() + " AND " + inc_ded_field + "=" + inc_ded_Id + " LIMIT 1";
                DbTable table = new DbCustomTable(PyDetailTable, sql);
                DataSet ds = new DataSet();
                try
                {
                    if (table.AddToDataSet(DbEngine, ds))
                    {
                        if (ds.Tables[0].Rows.Count > 0)
                            return true;
                    }
                }
                catch (MySql.Data.MySqlClient.MySqlException)
                {
                }
                return false;
            }
            /// <summary>
            /// Creates missing rows in the employee record table.
            /// </summary>
            /// <param name="table">Employee record table to fix missing rows.</param>
            /// <param name="invalidRecord">Data row containing invalid record info.</param>
            /// <returns>True if rows were created successfully and false otherwise.</returns>
            private bool CreateMissingRows(DataTable table, SimplyDataRowInvalidRecord invalidRecord)
            {
                bool success = true;
                DataRow baseRow;
                int maxDetails = (invalidRecord.IncomeTable) ? MaxIncDetails : MaxDedDetails;
                if (table.Rows.Count > 0)
                {
                    baseRow = table.Rows[0];
                    for (int i = 1; i <= maxDetails; i++)
                    {
                        bool found = false;
                        foreach (DataRow row in table.Rows)
                        {
                            if (i == (int)row[2])
                            {
                                found = true;
                                break;
                            }
                        }
                        if (!found)
                        {
                            if (invalidRecord.IncomeTable && invalidRecord.ThisYear)
                                success &= CreateEmpIncTYRow(table, baseRow, i);
                            else if (invalidRecord.IncomeTable && !invalidRecord.ThisYear)
                                success &= CreateEmpIncLYRow(table, baseRow, i);
                            else if (!invalidRecord.IncomeTable && invalidRecord.ThisYear)
                                success &= CreateEmpDedTYRow(table, baseRow, i);
                            else if (!invalidRecord.IncomeTable && !invalidRecord.ThisYear)
                                success &= CreateEmpDedLYRow(table, baseRow, i);
                        }
                    }
                }
                return success;
            }
            /// <summary>
            /// Copies a data row from a data table to another data table.
            /// </summary>
            /// <param name="table">Table to copy row to.</param>
            /// <param name="baserow">Row to copy.</param>
            /// <returns>The newly copied data row.</returns>
            private DataRow CopyDataRow(DataTable table, DataRow baserow)
            {
                object[] rowvalues = new object[baserow.Table.Columns.Count];
                    for (int i = 0; i < baserow.Table.Columns.Count; i++)
                    {
                        rowvalues[i] = baserow[i];            
                    }
                return table.Rows.Add(rowvalues);
            }
            /// <summary>
            /// Creates a missing employee row in the tableEmpPy1 table.
            /// </summary>
            /// <param name="table">Employee row table.</param>
            /// <param name="baserow">Row to get base information from.</param>
            /// <param name="incId">Income type column identifier.  </param>
            /// <returns>True if row was created successfully and false otherwise.</returns>
            private bool CreateEmpIncTYRow(DataTable table, DataRow baserow, int incId)
            {
                if (incId == 4)
                {
                    LogManager.Instance.LogEngine.WriteRawLine("# EMPLOYEE DATA PROBLEM:  In table " + table.TableName + ", missing vacation accrued record (lIncId=4) cannot be recovered, must be manually calculated");
                    return false;
                }
                DataRow newrow = CopyDataRow(table, baserow);
                if (newrow == null)
                    return false;
                double wcbrate = 0;
                if (incId > 4)
                {
                    foreach (DataRow row in table.Rows)
                        wcbrate = Math.Max(wcbrate, (double)row["dWcbRate"]);
                }
                newrow["lIncId"] = incId;
                newrow["nType"] = GetIncType(incId);
                newrow["bUseInSlip"] = GetIncUsed((int)newrow["lEmpId"], incId);
                newrow["dAmtPrUnit"] = 0d;
                newrow["dUnitsPrPd"] = 0d;
                newrow["dPeriodHrs"] = 0d;
                newrow["dAmtHist"] = 0d;
                newrow["dAmtYtd"] = GetYTDAmount((int)newrow["lEmpId"], incId, m_calYear, "tPyDet1", "dAmtPerPd", "lIncId");
                newrow["dWcbRate"] = wcbrate;               
                return true;
            }
            /// <summary>
            /// Creates a missing employee row in the tPySLY1 table.
            /// </summary>
            /// <param name="table">Employee row table.</param>
            /// <param name="baserow">Row to get base information from.</param>
            /// <param name="incId">Income Id to search below in payroll slips.</param>
            /// <returns>True if row was created successfully and false otherwise.</returns>
            private bool CreateEmpIncLYRow(DataTable table, DataRow baserow, int incId)
            {
                if (incId == 4)
                {
                    LogManager.Instance.LogEngine.WriteRawLine("# EMPLOYEE DATA PROBLEM:  In table " + table.TableName + ", missing vacation accrued record (lIncId=4) cannot be recovered, must be manually calculated");
                    return false;
                }
                DataRow newrow = CopyDataRow(table, baserow);
                if (newrow == null)
                    return false;
                newrow["lIncId"] = incId;
                newrow["dAmt"] = GetYTDAmount((int)newrow["lEmpId"], incId, m_calYear - 1, "tPyDet1", "dAmtPerPd", "lIncId");
                return true;
            }
            /// <summary>
            /// Creates a missing employee row in the tableEmpPy2 table.
            /// </summary>
            /// <param name="table">Employee row table.</param>
            /// <param name="baserow">Row to get base information from.</param>
            /// <param name="dedId">Deduction type column identifier.</param>
            /// <returns>True if row was created successfully and false otherwise.</returns>
            private bool CreateEmpDedTYRow(DataTable table, DataRow baserow, int dedId)
            {
                DataRow newrow = CopyDataRow(table, baserow);
                if (newrow == null)
                    return false;
                newrow["lDedId"] = dedId;
                newrow["bUseInSlip"] = GetDedUsed((int)newrow["lEmpId"], dedId);
                newrow["dDedPerPd"] = 0d;
                newrow["dAmtHist"] = 0d;
                newrow["dAmtYtd"] = GetYTDAmount((int)newrow["lEmpId"], dedId, m_calYear, "tPyDet2", "dDedPerPd", "lDedId");
                return true;
            }
            /// <summary>
            /// Creates a missing employee row in the tPySLY2 table.
            /// </summary>
            /// <param name="table">Employee Deduction Last Year table.</param>
            /// <param name="baserow">Row to get base information from.</param>
            /// <param name="dedId">Deduction Id to search below in payroll slips.</param>
            /// <returns>True if row was created successfully and false otherwise.</returns>
            private bool CreateEmpDedLYRow(DataTable table, DataRow baserow, int dedId)
            {
                DataRow newrow = CopyDataRow(table, baserow);
                if (newrow == null)
                    return false;
                newrow["lDedId"] = dedId;
                newrow["dAmt"] = GetYTDAmount((int)newrow["lEmpId"], dedId, m_calYear - 1, "tPyDet2", "dDedPerPd", "lDedId");
                return true;
            }
            /// <summary>
            /// Gets the YTD amount for a given income or deduction id.
            /// </summary>
            /// <param name="empId">Employee id.</param>
            /// <param name="inc_ded_Id">Income or deduction id.</param>
            /// <param name="calYear">Calendar year.</param>
            /// <param name="PyDetailTable">Employee payroll detail table to query.</param>
            /// <param name="sumfield">Sum field to get from the employee payroll detail table.</param>
            /// <param name="inc_ded_field">Income or deduction id field in the payroll detail table.</param>
            /// <returns>The summed amount for the calendar year, or zero if none.</returns>
            private double GetYTDAmount(int empId, int inc_ded_Id, int calYear, string PyDetailTable, string sumfield, string inc_ded_field)
            {
                double dAmt = 0;
                string sql = "SELECT SUM(" + sumfield + ") FROM tPyDet INNER JOIN " + PyDetailTable + " ON lId=lDetId WHERE dtPayDate >= '" + calYear.ToString() + "-01-01' AND dtPayDate <= '"
                    + calYear.ToString() + "-12-31' AND tPyDet.lEmpId=" + empId.ToString() + " AND " + inc_ded_field + "=" + inc_ded_Id;
                DbTable table = new DbCustomTable(PyDetailTable, sql);
                DataSet ds = new DataSet();
                try
                {
                    if (table.AddToDataSet(DbEngine, ds))
                    {
                        if (ds.Tables[0].Rows.Count > 0)
                        {
                            if (ds.Tables[0].Rows[0][0] is double)
                            {
                                dAmt = (double)ds.Tables[0].Rows[0][0];
                            }
                        }
                    }
                }
                catch (MySql.Data.MySqlClient.MySqlException)
                {
                }
                return dAmt;
            }

            #endregion
        }
        #endregion
    }
}
