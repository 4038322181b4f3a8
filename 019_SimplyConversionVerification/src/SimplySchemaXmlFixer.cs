/*
 * Holds the DbEngine that subclasses use to write a comparer's differences to the database.
 */
namespace Simply.Conversion.Verification
{
    abstract class SimplySchemaXmlFixer
    {
        private DbEngine m_dbEngine;

        public SimplySchemaXmlFixer(DbEngine dbEngine)
        {
            m_dbEngine = dbEngine;
        }

        protected DbEngine DbEngine
        {
            get { return m_dbEngine; }
        }

        public abstract bool FixDifferences(SimplySchemaXmlComparer comparer);
    }
}
