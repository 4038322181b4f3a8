using System;
using System.Data;
using LorriTo.Globals;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Version and country of a Simply database, read from its tFileVer table
    /// </summary>
    internal class SimplyVersionInfo
    {
        /// <summary>
        /// Countries of the database (tFileVer.nDataType), by their country code
        /// </summary>
        public enum Countries
        {
            Country_Unknown = 0,
            Country_EnglishCanada = CountryCode.CANADA,
            Country_US = CountryCode.USA,
            Country_FrenchCanada = CountryCode.FRCANADA
        }

        private int m_version;
        private Countries m_country;

        public SimplyVersionInfo()
        {
            m_version = 0;
            m_country = Countries.Country_Unknown;
        }

        /// <summary>
        /// Data version of the database (tFileVer.nVers), such as 15001
        /// </summary>
        public int Version
        {
            get { return m_version; }
        }

        /// <summary>
        /// The data version that the checks compare with
        /// </summary>
        public int MajorVersion
        {
            get { return m_version; }
        }

        public Countries Country
        {
            get { return m_country; }
        }

        /// <summary>
        /// Reads the version from the database
        /// </summary>
        public bool SetVersion(DbEngine dbEngine)
        {
            DataSet dataSet = new DataSet();
            try
            {
                if (new SimplyDbFileVer().AddToDataSet(dbEngine, dataSet))
                {
                    return SetVersion(dataSet);
                }
            }
            catch (Exception e)
            {
                LogManager.Instance.LogEngine.WriteException(e);
            }
            return false;
        }

        /// <summary>
        /// Reads the version from the tFileVer table of a data set
        /// </summary>
        public bool SetVersion(DataSet dataSet)
        {
            DataTable fileVer = dataSet.Tables[SimplyDbFileVer.TABLE_NAME];
            if (fileVer == null || fileVer.Rows.Count == 0)
            {
                return false;
            }
            m_version = Convert.ToInt32(fileVer.Rows[0][SimplyDbFileVer.FIELD_VERSION]);
            m_country = (Countries)Convert.ToInt32(fileVer.Rows[0][SimplyDbFileVer.FIELD_DATATYPE]);
            return true;
        }
    }
}
