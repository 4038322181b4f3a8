using System.IO;
using System.Data;
using System.Windows.Forms;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// A simple schema file to export or read.
    /// </summary>
    class SimplySchemaXml
    {
        private const string XMLSCHEMA_FILE = "general.xsd";
        private const string XML_EXTENSION = ".xml";
        private const string XSD_EXTENSION = ".xsd";

        private DataSet m_schema;
        private DataSet m_xmlData;

        public DataSet Schema
        {
            get { return m_schema; }
        }

        public DataSet XmlData
        {
            get { return m_xmlData; }
        }

        public SimplySchemaXml() 
        {
            m_schema = null;
            m_xmlData = null;
        }

        public void LoadSchemaXml(DbEngine dbEngine)
        {
            m_schema = new DataSet();
            SchemaXmlEngine.Instance.GenerateSchema(dbEngine, m_schema);

            m_xmlData = new DataSet();
            SchemaXmlEngine.Instance.GenerateXml(dbEngine, m_xmlData);
        }

        public void LoadSchemaXml(string fileName)
        {
            m_schema = new DataSet();
            SchemaXmlEngine.Instance.ReadSchema(string.Format("{0}{1}", fileName, XSD_EXTENSION), m_schema);

            m_xmlData = new DataSet();
            // read the schema for the general data.xml
            SchemaXmlEngine.Instance.ReadSchema(GetXmlSchemaFileName(), m_xmlData);
            // read the data.xml
            SchemaXmlEngine.Instance.ReadXml(string.Format("{0}{1}", fileName, XML_EXTENSION), m_xmlData);
        }

        public void SaveSchemaXml(string fileName)
        {
            if (m_schema == null || m_xmlData == null)
                return;

            // Save
            SchemaXmlEngine.Instance.WriteSchema(m_schema, string.Format("{0}{1}", fileName, XSD_EXTENSION));
            SchemaXmlEngine.Instance.WriteXml(m_xmlData, string.Format("{0}{1}", fileName, XML_EXTENSION));

            // Make sure the schema for the xml data exists.
            if (!File.Exists(GetXmlSchemaFileName()))
            {
                SchemaXmlEngine.Instance.WriteSchema(m_xmlData, GetXmlSchemaFileName());
            }
        }

        /// <summary>
        /// Modify the schema with the default year numbers
        /// The current year and other historical years
        /// </summary>
        /// <param name="historicalYears">Number of historical years</param>
        public virtual void ModifySchemaXmlForHistoricalData(int historicalYears)
        {
            SimplyDataDictionary dict = SimplyDataDictionary.CreateSimplyDataDictionary(this);
            dict.SetupFinancialHistoricalTables(this, historicalYears);
            dict.SetupOtherHistoricalTables(this, historicalYears);
            dict.SetupEmployeeHistoricalTables(this, historicalYears);
        }

        /// <summary>
        /// Modify the schema with relationships created for parent child tables.
        /// And all other active relationships.
        /// </summary>
        /// <param name="relation">Simply default relationship</param>
        public virtual void ModifySchemaForRelationships(SimplyRelation relation)
        {
            relation.SetupRelationships(m_schema);
        }

        public virtual void ModifySchemaByAddingTable(DataTable dataTable)
        {
            m_schema.Tables.Add(dataTable.Clone());
        }
        protected string GetXmlSchemaFileName()
        {
            return string.Format("{0}\\{1}", Application.StartupPath, XMLSCHEMA_FILE);
        }
    }
}
