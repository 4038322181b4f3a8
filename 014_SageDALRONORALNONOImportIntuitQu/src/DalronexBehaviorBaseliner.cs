using System.IO;
using System.Xml;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    /// <summary>
    /// Brings the records a reader hands out to one baseline before they are adapted: the
    /// description of what to change for each table is BaselineInfo.xml (embedded in this assembly);
    /// the reader's own baseliner says how.
    /// </summary>
    public class DalronexBehaviorBaseliner
    {
        protected IReader m_reader;
        protected XmlNode m_baselineInfoNode;

        public DalronexBehaviorBaseliner(IReader reader)
        {
            m_reader = reader;

            XmlDocument baselineInfo = new XmlDocument();
            using (Stream stream = typeof(DalronexBehaviorBaseliner).Assembly.GetManifestResourceStream(typeof(DalronexBehaviorBaseliner).Namespace + ".BaselineInfo.xml"))
                baselineInfo.Load(stream);
            m_baselineInfoNode = baselineInfo.DocumentElement;
        }

        /// <summary>
        /// Baselines a record read from the given table.
        /// </summary>
        public virtual void BaselineData(RepresentativeQBTables table, ref string record)
        {
            if (string.IsNullOrEmpty(record))
                return;

            switch (table)
            {
                case RepresentativeQBTables.TransactionHeaders: BaselineTransactionData(ref record); break;
                case RepresentativeQBTables.InventoryItem:      BaselineInventoryItem(ref record); break;
                case RepresentativeQBTables.Employee:           BaselineEmployee(ref record); break;
            }
            BaselineAddressData(table, ref record);
        }

        protected virtual void BaselineTransactionData(ref string record) { }

        protected virtual void BaselineAddressData(RepresentativeQBTables transactionType, ref string record) { }

        protected virtual void BaselineInventoryItem(ref string record) { }

        protected virtual void BaselineEmployee(ref string record) { }
    }
}
