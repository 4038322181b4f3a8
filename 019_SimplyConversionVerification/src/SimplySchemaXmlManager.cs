using System;
using System.Data;
using System.IO;
using System.Windows.Forms;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Loads the reference schema of a database's version and country: Schema\&lt;version&gt;&lt;CAN|US&gt;.xsd
    /// and .xml beside the program, widened to the database's number of historical years
    /// </summary>
    internal sealed class SimplySchemaXmlManager
    {
        private const string SCHEMA_FOLDER = "Schema";

        private static SimplySchemaXmlManager m_instance = null;
        private static readonly object m_lock = new object();

        private SimplySchemaXmlManager()
        {
        }

        public static SimplySchemaXmlManager Instance
        {
            get
            {
                lock (m_lock)
                {
                    if (m_instance == null)
                    {
                        m_instance = new SimplySchemaXmlManager();
                    }
                    return m_instance;
                }
            }
        }

        /// <summary>
        /// Loads the reference schema for the database into schemaXml
        /// </summary>
        /// <returns>false when the database's version can't be read or has no reference schema</returns>
        public bool LoadSchemaXml(DbEngine dbEngine, SimplySchemaXml schemaXml)
        {
            SimplyVersionInfo versionInfo = new SimplyVersionInfo();
            if (!versionInfo.SetVersion(dbEngine))
            {
                return false;
            }

            string fileName = GetSchemaFileName(versionInfo);
            if (!File.Exists(fileName + ".xsd") || !File.Exists(fileName + ".xml"))
            {
                LogManager.Instance.LogEngine.WriteRawLine("No reference schema: " + fileName);
                return false;
            }

            try
            {
                schemaXml.LoadSchemaXml(fileName);
                schemaXml.ModifySchemaXmlForHistoricalData(GetHistoricalYears(dbEngine));
            }
            catch (Exception e)
            {
                LogManager.Instance.LogEngine.WriteException(e);
                return false;
            }
            return true;
        }

        public string GetSchemaFileName(SimplyVersionInfo versionInfo)
        {
            string country = (versionInfo.Country == SimplyVersionInfo.Countries.Country_US) ? "US" : "CAN";
            return Path.Combine(Path.Combine(Application.StartupPath, SCHEMA_FOLDER), versionInfo.MajorVersion.ToString() + country);
        }

        /// <summary>
        /// Number of historical years kept by the database (tCompOth.nActHistSt)
        /// </summary>
        private int GetHistoricalYears(DbEngine dbEngine)
        {
            DataSet dataSet = new DataSet();
            try
            {
                if (new SimplyDbCompOth().AddToDataSet(dbEngine, dataSet) && dataSet.Tables[0].Rows.Count > 0)
                {
                    return Convert.ToInt32(dataSet.Tables[0].Rows[0][SimplyDbCompOth.FIELD_HISTSTOR]);
                }
            }
            catch (Exception e)
            {
                LogManager.Instance.LogEngine.WriteException(e);
            }
            return 0;
        }
    }
}
