/*
 * Base for checkers that compare a source and a destination SimplySchemaXml. Initialize stores
 * both sides, and subclasses then run Compare and hand their results to the fixer from
 * CreateSchemaXmlFixer.
 */
using System.Data;

namespace Simply.Conversion.Verification
{
    abstract class SimplySchemaXmlComparer : SimplyChecker
    {
        private SimplySchemaXml m_srcSchemaXml;
        private SimplySchemaXml m_destSchemaXml;

        public SimplySchemaXmlComparer()
        {
        }

        /// <summary>
        /// True once Initialize has received two non-null schema objects.
        /// </summary>
        public bool IsInitialized
        {
            get { return (m_srcSchemaXml != null && m_destSchemaXml != null); }
        }

        /// <summary>
        /// This property and the three below dereference the stored objects without a null check,
        /// so read them only after Initialize.
        /// </summary>
        public DataSet SrcSchema
        {
            get { return m_srcSchemaXml.Schema; }
        }

        public DataSet SrcXmlData
        {
            get { return m_srcSchemaXml.XmlData; }
        }

        public DataSet DestSchema
        {
            get { return m_destSchemaXml.Schema; }
        }

        public DataSet DestXmlData
        {
            get { return m_destSchemaXml.XmlData; }
        }

        /// <summary>
        /// Any difference found counts as a problem to fix.
        /// </summary>
        public override bool HasProblemsToFix
        {
            get { return HasDifferences; }
        }

        private SimplySchemaXml SrcSchemaXml
        {
            get { return m_srcSchemaXml; }
            set { m_srcSchemaXml = value; }
        }

        private SimplySchemaXml DestSchemaXml
        {
            get { return m_destSchemaXml; }
            set { m_destSchemaXml = value; }
        }

        public abstract bool HasDifferences { get; }

        public virtual void Initialize(SimplySchemaXml source, SimplySchemaXml destination)
        {
            SrcSchemaXml = source;
            DestSchemaXml = destination;
        }

        public abstract void Compare();

        public abstract SimplySchemaXmlFixer CreateSchemaXmlFixer(DbEngine dbEngine);
    }
}
