using System;
using System.Data;

namespace Simply.Conversion.Verification
{
    class SimplyDataDictComparer : SimplyTableDataComparer
    {
        private SimplyDataDictionary m_dataDictionary;

        public SimplyDataDictComparer()
        {
            m_dataDictionary = null;
        }

        public override string CheckerName
		{
			get 
			{
                return LorriTo.Globals.SimplyConstants.ReplaceSimplyTags(Resources.Strings.VERIFICATION_DATADICT);
			}
		}

        public override DbTable DatabaseTable
        {
            get { return new SimplyDbDataDict(); }
        }

        private SimplyDataDictionary DataDictionary
        {
            get { return m_dataDictionary; }
            set { m_dataDictionary = value; }
        }

        public override void Initialize(SimplySchemaXml source, SimplySchemaXml destination)
        {
            base.Initialize(source, destination);
            DataDictionary = SimplyDataDictionary.CreateSimplyDataDictionary(source);
        }

        public override bool IsValidForEngine(DbEngine dbEngine)
        {
            return base.IsValidForEngine(dbEngine) && DbEngineDifferences.CreateDifferences(dbEngine).CanVerifyDataDict;
        }

        protected override void AddRecordToAdd(object[] keys)
        {
            string tablename = keys[0] as string;
            if (DataDictionary.IsHistoricalTable(tablename))
            {
                LogManager.Instance.LogEngine.WriteRawLine("Not necessary to create historical table entries");
                return;
            }
            base.AddRecordToAdd(keys);
        }

        protected override void AddRecordToModify(object[] keys)
        {
            string tablename = keys[0] as string;

            // We do not want to fix them because it moves to historical year record to current year
            // this moves things from pitacrh.log, from fhpay.log to hpay.log
            // where: fhpay.log is the current year table, fhpay1.log is the last year and so on.
            // the table is like:
            // TABLENAME     TABLEDATA  TRUENAME KEYINFO ALTERNATENAME
            // tJEntAct      102        TJENTACT noInfo  null
            // tJEntLYA      117        TJEntLYA noInfo  null
            // (102, 117 are the offsets in pitacrh.log)
            // they are only for historical access, and they cannot be changed
            if (tablename.ToLower() == "tjentact" || tablename.ToLower() == "tjentlya")
            {
                LogManager.Instance.LogEngine.WriteRawLine("Skiping tJEntAct or tJEntLYA tables");
                return;
            }

            base.AddRecordToModify(keys);
        }

        protected override bool AreRecordsSame(DataRow row1, DataRow row2)
        {
            LogManager.Instance.LogEngine.LogInternalMsg("checking " + (string)row1["TABLENAME"]);
            bool result = AreBinariesSame(row1["TABLEDATA"], row2["TABLEDATA"]);
            LogManager.Instance.LogEngine.LogInternalMsg("end checking " + (string)row1["TABLENAME"]);
            return result;
        }

        private bool AreBinariesSame(object objectA, object objectB)
        {
            if (!(objectA is byte[]) || !(objectB is byte[]))
                return false;

            byte[] binary1 = (byte[])objectA;
            byte[] binary2 = (byte[])objectB;

            if (binary1.Length != binary2.Length)
            {
                LogManager.Instance.LogEngine.LogInternalMsg("datadict record length is different.");
                return false;
            }

            bool result = true;
            for (int n = 0; n < binary1.Length; n++)
            {
                if (binary1[n] != binary2[n])
                {
                    LogManager.Instance.LogEngine.LogInternalMsg(string.Format("{0}th byte is different: {1}->{2}.",n.ToString(), binary1[n].ToString(), binary2[n].ToString()));

                    // If Name Field, the names field is different
                    // Field Name Offset: 4 ~ 12
                    if (n >= 4 && n <= 12)
                    {
                        // if left is space (32), right is blank (0), go ahead
                        if ((binary1[n] == (byte)32 && binary2[n] == (byte)0) ||
                            (binary1[n] == (byte)0 && binary2[n] == (byte)32))
                        {
                            LogManager.Instance.LogEngine.LogInternalMsg("    0/32 difference allowed in name.");
                            continue;
                        }
                    }
                    result = false;
                }
            }

            return result;
        }
    }
}
