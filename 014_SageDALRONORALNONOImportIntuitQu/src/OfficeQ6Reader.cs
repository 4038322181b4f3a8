using System;
using Interop.OfficeQ6;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    /// <summary>
    /// Reader of the company files from 2006 on, over the OfficeQ6 library; records are baselined
    /// the same way as by the OfficeQReader.
    /// </summary>
    public class OfficeQ6Reader : DalronexReader
    {
        private Interop.OfficeQ6.IReader m_reader;
        private DalronexBehaviorBaseliner m_baseliner;

        public OfficeQ6Reader(string applicationName) : base(applicationName)
        {
            m_reader = new ReaderClass();
            m_baseliner = new OfficeQBehaviorBaseliner(this);
            SetOptions(GetDefaultOptions());
        }

        public override int SetOptions(string options)
        {
            return m_reader.SetOptions(ref options);
        }

        public override int CacheDatabase(string path, string options)
        {
            SetOptions(AddToDefaultOptions(options));
            return m_reader.ReadFile(ref path, ref options);
        }

        public override int GetRecordCount(RepresentativeQBTables tableIdentifier)
        {
            return m_reader.RecordCount((int)tableIdentifier);
        }

        public override int FindRecordByKey(RepresentativeQBTables tableIdentifier, int key, ref string record, bool doBaseLine)
        {
            int index = m_reader.RecordK((int)tableIdentifier, key, ref record);
            if (doBaseLine)
                m_baseliner.BaselineData(tableIdentifier, ref record);
            return index;
        }

        public override int FindRecordByPosition(RepresentativeQBTables tableIdentifier, int index, ref string record)
        {
            int position = m_reader.RecordN((int)tableIdentifier, index, ref record);
            m_baseliner.BaselineData(tableIdentifier, ref record);
            return position;
        }

        public override string GetColumnValue(string record, string column)
        {
            return m_reader.FieldV(ref record, ref column);
        }

        public override string Diagnose(string operation)
        {
            return m_reader.Diag(ref operation);
        }

        public override int GetColumnArrayCount(string column)
        {
            return m_reader.FieldACount(ref column);
        }

        public override string GetColumnArrayValue(string column, int index)
        {
            return m_reader.FieldAV(ref column, index);
        }

        public override bool IsPayrollDataAvailable
        {
            get { return true; }
        }

        public override bool IsDataAvaliable(RepresentativeQBTables entity)
        {
            return m_reader.RecordCount((int)entity) > 0;
        }

        public override void Dispose()
        {
            m_reader.Done();
            m_reader = null;
        }

        public override string ReaderName
        {
            get { return @"OfficeQ6"; }
        }
    }
}
