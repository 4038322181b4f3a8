using System;
using System.Collections.Generic;
using System.Linq;
using Simply.Conversion.Verification.Resources;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// class to check if any extra payroll history tables that doesn't exist in the datadict or simplygrouppriv tables
    /// </summary>
    class EmployeeHistoryDataDictChecker : SimplyChecker
    {
        /// <summary>
        /// List of extra payroll history tables
        /// </summary>
        private List<string> m_invalidEntries;

        /// <summary>
        /// instance of db
        /// </summary>
        private DbEngine m_dbEngine;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dbEngine"></param>

        public EmployeeHistoryDataDictChecker(DbEngine dbEngine)
        {
            m_invalidEntries = new List<string>();
            m_dbEngine = dbEngine;
        }

        /// <summary>
        /// status of the data, true if something is wrong, false otherwise
        /// </summary>
        public override bool HasProblemsToFix
        {
            get { return (m_invalidEntries.Count > 0 == true); }
        }

        /// <summary>
        /// extra, half-processed payroll history tables
        /// </summary>
        public List<string> InvalidEntries
        {
            get { return (m_invalidEntries); }
        }

        /// <summary>
        /// name of this checker
        /// </summary>
        public override string CheckerName
        {
            get { return (Strings.VERIFICATION_PAYROLLDATADICT); }
        }

        private DbEngine DbEngine
        {
            get
            {
                return (m_dbEngine);
            }
        }


        public override bool IsValidForEngine(DbEngine dbEngine)
        {
            DbEngineDifferences dbDiff = DbEngineDifferences.CreateDifferences(dbEngine);
            if (dbDiff.CanVerifyHistory == true)
            {
                SimplyVersionInfo dbVerInfo = new SimplyVersionInfo();
                if (dbVerInfo.SetVersion(dbEngine))
                {
                    return (dbVerInfo.Country == SimplyVersionInfo.Countries.Country_EnglishCanada || dbVerInfo.Country == SimplyVersionInfo.Countries.Country_FrenchCanada);
                }
            }
            return (false);
        }
        
        /// <summary>
        /// check the db for extra payroll history tables
        /// </summary>
        public void CheckEmployeeDataDict()
        {
            m_invalidEntries.Clear();

            List<string> tableList = DbEngine.GetTableList();
            List<string> datadictTables = new List<string>();

            SimplyDbDataDict dd = new SimplyDbDataDict();
            System.Data.DataSet dataSet = new System.Data.DataSet();

            if (dd.AddToDataSet(DbEngine, dataSet))
            {
                System.Data.DataTable datadictTable = dataSet.Tables["DATADICT"];

                SimplyDataDictionary ddSchema = new SimplyDataDictionary_15001CAN();

                // grab all tables listed in datadict
                string curEntry;
                foreach (System.Data.DataRow row in datadictTable.Rows)
                {

                    curEntry = row["TABLENAME"] as string;
                    datadictTables.Add(curEntry.ToLower());
                }

                // loop through the db to find any extra payroll history tables
                foreach (string table in tableList)
                {
                    if (datadictTables.Contains(table))
                    {
                        // ignore these
                    }
                    else if (ddSchema.IsEmployeeHistoricalTable(table))
                    {
                        LogManager.Instance.LogEngine.WriteRecordStatus(LogEngine.LogDbDataStatus.Error, "DATADICT", table);
                        m_invalidEntries.Add(table);
                    }
                }
            }
            
        }  




    }
}
