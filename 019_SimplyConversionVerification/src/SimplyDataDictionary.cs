/*
 * Maintains per-version lists of historical table-name prefixes and uses them to recognise
 * historical tables, to expand schema tables and data-dictionary rows to the requested number of
 * years, and to compare two binary table descriptions. The factory method reads the version from
 * the schema XML and picks a subclass. Each subclass overrides the list builders and extends its
 * parent's list. The base constructor calls those builders, so the lists are fixed once an
 * instance exists. Table descriptions are decoded from raw bytes through sequential, byte-packed
 * marshalling structs and then compared field by field, and every difference found is logged.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Runtime.InteropServices;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// This class is the base of the DataDictionary classes, which handle version-related issues with the schema file.
    /// </summary>
    /// 
    internal abstract class SimplyDataDictionary
    {
        /// <summary>
        /// The three Create*TablesList calls are virtual, so from this base constructor they run
        /// the most-derived overrides before any derived constructor body; the overrides therefore
        /// must not depend on derived instance state. CreateHistTablesList must run last because it
        /// reads the three fields filled just before it.
        /// </summary>
        public SimplyDataDictionary()
        {
            m_financialHistTableList = CreateFinancialTablesList();
            m_otherHistTableList = CreateOtherTablesList();
            m_employeeHistTableList = CreateEmployeeTablesList();
            m_histTablesList = CreateHistTablesList();
        }

        /// <summary>
        /// Combined list in the order financial, other, employee. It was built by copying the other
        /// three lists, so later changes made through those list properties do not show up here.
        /// </summary>
        public List<string> HistTablesList
        {
            get { return m_histTablesList; }
        }

        public List<string> FinancialHistTablesList
        {
            get { return m_financialHistTableList; }
        }

        public List<string> OtherHistTablesList
        {
            get { return m_otherHistTableList; }
        }

        public List<string> EmployeeHistTablesList
        {
            get { return m_employeeHistTableList; }
        }

        #region constant
        /// <summary>
        /// Sizes of the fixed-length regions in the binary table description; the marshalling
        /// attributes below depend on them, so changing one changes the expected byte layout.
        /// </summary>
        private const int MAX_SEGMENTS_PER_KEY = 10;
        private const int SIZEOF_FIELDNAME = 10;
        private const int SIZEOF_TABLENAME = 8;
        private const int MAX_KEYS = 15;
        /// <summary>
        /// Upper bound applied to the requested year count for financial prefixes; together with
        /// the two-digit suffix this keeps names within 01..99.
        /// </summary>
        private const int MAX_HISTYEARS = 99; // max hist years is 99 for financial tables
        private const int MAX_HISTYEARS_EXT = 5; // max hist years is 5 for other tables
        #endregion

        /// <summary>
        /// Managed copy of a decoded description; unlike TableDescForMarshal it also holds the
        /// variable-length field array that follows the fixed header in the byte data.
        /// </summary>
        private struct TableDesc
        {
            public short wVersion;
            public short wLength;
            public string sName;
            public short wRecordLength;
            public short wStoredRecordLength;
            public short wNoFields;
            public short wNoKeys;
            public short wFlags;
            public short wFirstAuditField;
            public short wAuditOffset;
            public short wNoSeg;
            public TableKey[] sKeys;
            public TableField[] pFields;
        }

        /// <summary>
        /// Fixed header of the byte data, packed with no padding: two 2-byte words, then sName
        /// starting at byte offset 4 with room for SIZEOF_TABLENAME characters plus a terminator,
        /// then eight 2-byte words and MAX_KEYS key slots. SetupHistoricalTables relies on the name
        /// starting at offset 4.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack=1)]
        private struct TableDescForMarshal
        {
            [MarshalAs(UnmanagedType.U2)]
            public short wVersion;
            [MarshalAs(UnmanagedType.U2)]
            public short wLength;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = SIZEOF_TABLENAME+1)]
            public string sName;
            [MarshalAs(UnmanagedType.U2)]
            public short wRecordLength;
            [MarshalAs(UnmanagedType.U2)]
            public short wStoredRecordLength;
            [MarshalAs(UnmanagedType.U2)]
            public short wNoFields;
            [MarshalAs(UnmanagedType.U2)]
            public short wNoKeys;
            [MarshalAs(UnmanagedType.U2)]
            public short wFlags;
            [MarshalAs(UnmanagedType.U2)]
            public short wFirstAuditField;
            [MarshalAs(UnmanagedType.U2)]
            public short wAuditOffset;
            [MarshalAs(UnmanagedType.U2)]
            public short wNoSeg;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = MAX_KEYS)]
            public TableKey[] sKeys;
        }

        /// <summary>
        /// One field entry; wNoFields of these follow the header back to back, and
        /// MarshalToTableDesc steps through them by Marshal.SizeOf of this struct.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack=1)]
        private struct TableField
        {
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = SIZEOF_FIELDNAME+1)]
            public string sName;
            [MarshalAs(UnmanagedType.U2)]
            public short wOffset;
            [MarshalAs(UnmanagedType.U2)]
            public short wStoredOffset;
            [MarshalAs(UnmanagedType.U2)]
            public short wLength;
            [MarshalAs(UnmanagedType.U2)]
            public short wStoredLength;
            [MarshalAs(UnmanagedType.U2)]
            public short wType;
            [MarshalAs(UnmanagedType.U2)]
            public short wDecs;
        }

        /// <summary>
        /// Key slot of 24 bytes: two words and MAX_SEGMENTS_PER_KEY 2-byte segment entries. All
        /// MAX_KEYS slots are marshalled and compared whatever wNoKeys and wNoSeg say.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack=1)]
        private struct TableKey
        {
            [MarshalAs(UnmanagedType.U2)]
            public short wFlags;
            [MarshalAs(UnmanagedType.U2)]
            public short wNoSeg;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = MAX_SEGMENTS_PER_KEY, ArraySubType=UnmanagedType.U2)]
            public short[] wSegs;
        }

        #region virtuals
        /// <summary>
        /// Each base builder returns a new empty list, which overrides call first and then extend,
        /// so every level of the hierarchy adds its prefixes on top of its parent's.
        /// </summary>
        protected virtual List<string> CreateFinancialTablesList()
        {
            return new List<string>();
        }

        protected virtual List<string> CreateOtherTablesList()
        {
            return new List<string>();
        }

        protected virtual List<string> CreateEmployeeTablesList()
        {
            return new List<string>();
        }
        #endregion

        #region privates
        /// <summary>
        /// Filled once in the constructor and handed out by reference through the properties.
        /// </summary>
        private List<string> m_histTablesList;
        private List<string> m_financialHistTableList;
        private List<string> m_otherHistTableList;
        private List<string> m_employeeHistTableList;

        /// <summary>
        /// Duplicates are not removed; a prefix listed in two categories appears twice, which only
        /// repeats a match in IsHistoricalTable.
        /// </summary>
        private List<string> CreateHistTablesList()
        {
            //combine all lists into one list
            List<string> list = new List<string>();
            list.AddRange(m_financialHistTableList);
            list.AddRange(m_otherHistTableList);
            list.AddRange(m_employeeHistTableList);
            return list;
        }

        /// <summary>
        /// A name matches when it is exactly two characters longer than a listed prefix and starts
        /// with that prefix, ignoring case. For example, "TJEH05" has length 6 = 4 + 2 and starts
        /// with "tjeh", so it matches "tJEH". The last two characters are not examined, and a null
        /// tableName throws on ToLower.
        /// </summary>
        private bool IsHistoricalTable(string tableName, List<string> histTableList)
        {
            // if the table name is a listed historical table name followed by a two-digit year, treat it as a
            // historical table.
            bool ret = false;
            tableName = tableName.ToLower();
            foreach (string histTable in histTableList)
            {
                // The length test also keeps longer prefixes apart: "tJEPHH03" has length 8, so it
                // cannot match "tJEPH" (needs 7) but does match "tJEPHH".
                if (tableName.Length == (histTable.Length + 2) && tableName.Substring(0, histTable.Length) == histTable.ToLower())
                {
                    ret = true;
                    break;
                }
            }
            return ret;
        }

        /// <summary>
        /// For each prefix, the year-01 table acts as a template. It is cloned as years
        /// 02..historicalYears in both the schema DataSet and the DATADICT table, and it is removed
        /// when historicalYears is 0. With 1, only 01 remains. A negative count creates nothing and
        /// removes nothing, because removal checks for exactly 0.
        /// </summary>
        private void SetupHistoricalTables(SimplySchemaXml schemaXml, List<string> historicalTables, int historicalYears)
        {
            // DATADICT has to have a primary key on the table-name column, because Rows.Contains
            // and Rows.Find below search by key and throw without one.
            DataTable simplyDataDictTable = schemaXml.XmlData.Tables["DATADICT"];

            // for the historical tables, we're going to reuse the 'xx01' table as the template
            foreach (string histTable in historicalTables)
            {
                // the template would be the historical year 01 (for this year)
                string xx01Table = histTable + "01";
                // Prefixes with no year-01 table are skipped here and in the DATADICT step.
                if (schemaXml.Schema.Tables.Contains(xx01Table))
                {
                    DataTable xx01TableXml = schemaXml.Schema.Tables[xx01Table];
                    // add the rest as clones
                    for (int ii = 2; ii <= historicalYears; ++ii)
                    {
                        // DataTable.Clone copies structure only, not rows, so each added year
                        // starts empty. Names are zero-padded, for example ii = 7 gives "tJEH07".
                        DataTable dt2 = xx01TableXml.Clone();
                        dt2.TableName = histTable + ii.ToString("00");
                        schemaXml.Schema.Tables.Add(dt2);
                    }
                    // remove the base if there are no more years
                    if (historicalYears == 0)
                    {
                        // The template is removed only after the loop above has finished cloning
                        // from it.
                        schemaXml.Schema.Tables.Remove(xx01Table);
                    }
                }

                // now the DATADICT part
                if (simplyDataDictTable.Rows.Contains(xx01Table))
                {
                    // The clones' TABLEDATA is copied from this template row's binary description
                    // and then given a new embedded name.
                    DataRow xx01Row = simplyDataDictTable.Rows.Find(xx01Table);
                    // add the rest as clones
                    for (int ii = 2; ii <= historicalYears; ++ii)
                    {
                        // make a copy of the row data - we'll have to edit the year bytes as well
                        byte[] newXmlData = ((byte[])xx01Row["TABLEDATA"]);
                        // The array is cloned so that each new row gets its own bytes and the
                        // template row's data stays unchanged.
                        byte[] xmlData = (byte[])newXmlData.Clone();
                        // Zeroes the name area after the prefix, from byte 4 + prefix length
                        // through byte 4 + SIZEOF_TABLENAME (the terminator slot), so no old
                        // characters remain after the two digits. For "tJEH" this clears bytes
                        // 8..12.
                        for (int jj = 4+histTable.Length; jj <= 4 + SIZEOF_TABLENAME; ++jj)
                        {
                            xmlData[jj] = 0;
                        }
                        // Writes the year as two ASCII digits right after the prefix: ii = 12
                        // gives '1' at 4 + len and '2' at 5 + len. For the name to end within the
                        // 8-character field, the prefix can be at most 6 characters long; "tPQU1H"
                        // + "12" fills it exactly.
                        xmlData[4 + histTable.Length] = (byte)(ii / 10 + '0');
                        xmlData[4 + histTable.Length + 1] = (byte)(ii % 10 + '0');
                        // Values are assigned by column position, so DATADICT's first two columns
                        // are assumed to be the key name and TABLEDATA.
                        simplyDataDictTable.Rows.Add(histTable + ii.ToString("00"), xmlData);
                    }
                    // remove the base if there are no more years
                    if (historicalYears == 0)
                    {
                        // DataRow.Delete marks the row as deleted; a row still in the Added state
                        // is removed at once, otherwise it goes when changes are accepted.
                        xx01Row.Delete();
                    }
                }
            }
        }

        /// <summary>
        /// Decodes the fixed header from the start of data, then wNoFields consecutive TableField
        /// records right after it. The data must be at least header size plus wNoFields times field
        /// size long, or Marshal.Copy throws. Any exception is logged and the partly filled struct
        /// is returned, with members not reached left at their default values.
        /// </summary>
        private TableDesc MarshalToTableDesc(byte[] data)
        {
            TableDesc ret = new TableDesc();
            try
            {
                // Each struct is copied into a temporary unmanaged buffer because PtrToStructure
                // reads from a pointer rather than a managed array.
                IntPtr pData = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(TableDescForMarshal)));
                Marshal.Copy(data, 0, pData, Marshal.SizeOf(typeof(TableDescForMarshal)));
                TableDescForMarshal marshal = (TableDescForMarshal)Marshal.PtrToStructure(pData, typeof(TableDescForMarshal));
                ret.wVersion = marshal.wVersion;
                ret.wLength = marshal.wLength;
                ret.sName = (string)marshal.sName.Clone();
                ret.wRecordLength = marshal.wRecordLength;
                ret.wStoredRecordLength = marshal.wStoredRecordLength;
                ret.wNoFields = marshal.wNoFields;
                ret.wNoKeys = marshal.wNoKeys;
                ret.wFlags = marshal.wFlags;
                ret.wFirstAuditField = marshal.wFirstAuditField;
                ret.wAuditOffset = marshal.wAuditOffset;
                ret.wNoSeg = marshal.wNoSeg;
                // Marshalling always produces MAX_KEYS entries here, so the key-count comparison
                // later sees the fixed array length, not wNoKeys.
                ret.sKeys = (TableKey[])marshal.sKeys.Clone();
                Marshal.FreeHGlobal(pData);
                ret.pFields = null;
                // When wNoFields is zero or negative, pFields stays null, and AreTableDescsEqual
                // then reports the descriptions as unequal.
                if (ret.wNoFields > 0)
                {
                    ret.pFields = new TableField[ret.wNoFields];
                    // Field records start immediately after the packed header; offset moves
                    // forward by one record size per field.
                    int offset = Marshal.SizeOf(typeof(TableDescForMarshal));
                    for (int ii = 0; ii < ret.wNoFields; ++ii)
                    {
                        pData = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(TableField)));
                        Marshal.Copy(data, offset, pData, Marshal.SizeOf(typeof(TableField)));
                        offset += Marshal.SizeOf(typeof(TableField));
                        TableField field = (TableField)Marshal.PtrToStructure(pData, typeof(TableField));
                        ret.pFields[ii].sName = (string)field.sName.Clone();
                        ret.pFields[ii].wOffset = field.wOffset;
                        ret.pFields[ii].wStoredOffset = field.wStoredOffset;
                        ret.pFields[ii].wLength = field.wLength;
                        ret.pFields[ii].wStoredLength = field.wStoredLength;
                        ret.pFields[ii].wType = field.wType;
                        ret.pFields[ii].wDecs = field.wDecs;
                        Marshal.FreeHGlobal(pData);
                    }
                }
            }
            catch (Exception e)
            {
                // A failure is logged but not rethrown, so callers get a description instead of an
                // exception.
                LogManager.Instance.LogEngine.WriteException(e);
            }
            return ret;
        }
        #endregion

        /*
         * Function: AreTableDescsEqual()
         *           Comparison routine for the Tables Desc from AccessDb.GetSchemaTable().
         * Parameters:
         *   data1 - the table desc from the SimplyData.dat file (byte data)
         *   data2 - the table desc from the .mdb file (byte data)
         * Returns: bool - true if the two structures are equal, false otherwise.
         */
        public bool AreTableDescsEqual(byte[] data1, byte[] data2)
        {
            TableDesc desc1 = MarshalToTableDesc(data1);
            TableDesc desc2 = MarshalToTableDesc(data2);
            return AreTableDescsEqual(desc1, desc2);
        }
        /// <summary>
        /// Checks every member instead of returning at the first mismatch, so one call logs every
        /// difference. Table and field names are trimmed and compared without case. All key slots
        /// and segments are compared positionally, including unused ones. The result is true only
        /// if no check failed.
        /// </summary>
        private bool AreTableDescsEqual(TableDesc desc1, TableDesc desc2)
        {
            bool ret = true;
            // comparing the TableDesc structs
            if (desc1.wVersion != desc2.wVersion)
            {
                LogManager.Instance.LogEngine.WriteRawLine("TableDesc.wVersion is different");
                ret = false;
            }
            if (desc1.wLength != desc2.wLength)
            {
                LogManager.Instance.LogEngine.WriteRawLine("TableDesc.wLength is different");
                ret = false;
            }
            // sName must not be null here; a description whose decoding failed before the name was
            // set would throw at Trim.
            if (desc1.sName.Trim().ToLower() != desc2.sName.Trim().ToLower())
            {
                LogManager.Instance.LogEngine.WriteRawLine("TableDesc.sName is different");
                ret = false;
            }
            if (desc1.wRecordLength != desc2.wRecordLength)
            {
                LogManager.Instance.LogEngine.WriteRawLine("TableDesc.wRecordLength is different");
                ret = false;
            }
            if (desc1.wStoredRecordLength != desc2.wStoredRecordLength)
            {
                LogManager.Instance.LogEngine.WriteRawLine("TableDesc.wStoredRecordLength is different");
                ret = false;
            }
            if (desc1.wNoFields != desc2.wNoFields)
            {
                LogManager.Instance.LogEngine.WriteRawLine("TableDesc.wNoFields is different");
                ret = false;
            }
            if (desc1.wNoKeys != desc2.wNoKeys)
            {
                LogManager.Instance.LogEngine.WriteRawLine("TableDesc.wNoKeys is different");
                ret = false;
            }
            if (desc1.wFlags != desc2.wFlags)
            {
                LogManager.Instance.LogEngine.WriteRawLine("TableDesc.wFlags is different");
                ret = false;
            }
            if (desc1.wFirstAuditField != desc2.wFirstAuditField)
            {
                LogManager.Instance.LogEngine.WriteRawLine("TableDesc.wFirstAuditField is different");
                ret = false;
            }
            if (desc1.wAuditOffset != desc2.wAuditOffset)
            {
                LogManager.Instance.LogEngine.WriteRawLine("TableDesc.wAuditOffset is different");
                ret = false;
            }
            if (desc1.wNoSeg != desc2.wNoSeg)
            {
                LogManager.Instance.LogEngine.WriteRawLine("TableDesc.wNoSeg is different");
                ret = false;
            }
            // TableDesc.sKeys
            if (desc1.sKeys.Length != desc2.sKeys.Length)
            {
                // A length mismatch skips the per-key loop, which would otherwise index past the
                // shorter array.
                LogManager.Instance.LogEngine.WriteRawLine("TableDesc.sKeys.Length is different");
                ret = false;
            }
            else
            {
                for (int ii = 0; ii < desc1.sKeys.Length; ++ii)
                {
                    if (desc1.sKeys[ii].wFlags != desc2.sKeys[ii].wFlags)
                    {
                        LogManager.Instance.LogEngine.WriteRawLine("TableDesc.sKeys.wFlags is different");
                        ret = false;
                    }
                    if (desc1.sKeys[ii].wNoSeg != desc2.sKeys[ii].wNoSeg)
                    {
                        LogManager.Instance.LogEngine.WriteRawLine("TableDesc.sKeys.wNoSeg is different");
                        ret = false;
                    }
                    // Uses the constant bound instead of wSegs.Length, which matches the
                    // marshalled array size of MAX_SEGMENTS_PER_KEY.
                    for (int jj = 0; jj < MAX_SEGMENTS_PER_KEY; ++jj)
                    {
                        if (desc1.sKeys[ii].wSegs[jj] != desc2.sKeys[ii].wSegs[jj])
                        {
                            LogManager.Instance.LogEngine.WriteRawLine("TableDesc.sKeys.wSegs is different");
                            ret = false;
                        }
                    }
                }
            }
            // TableDesc.pFields
            if (desc1.pFields == null || desc2.pFields == null)
            {
                // Either side having no field array counts as a mismatch, even when both sides
                // have none.
                LogManager.Instance.LogEngine.WriteRawLine("TableDesc.pFields is null");
                ret = false;
            }
            else if (desc1.pFields.Length != desc2.pFields.Length)
            {
                LogManager.Instance.LogEngine.WriteRawLine("TableDesc.pFields.Length is different");
                ret = false; ;
            }
            else
            {
                for (int ii = 0; ii < desc1.pFields.Length; ++ii)
                {
                    // Fields are matched by position, so the same fields in a different order
                    // compare as unequal.
                    if (desc1.pFields[ii].sName.Trim().ToLower() != desc2.pFields[ii].sName.Trim().ToLower())
                    {
                        LogManager.Instance.LogEngine.WriteRawLine("TableDesc.pFields.sName is different");
                        ret = false;
                    }
                    if (desc1.pFields[ii].wOffset != desc2.pFields[ii].wOffset)
                    {
                        LogManager.Instance.LogEngine.WriteRawLine("TableDesc.pFields.wOffset is different");
                        ret = false;
                    }
                    if (desc1.pFields[ii].wStoredOffset != desc2.pFields[ii].wStoredOffset)
                    {
                        LogManager.Instance.LogEngine.WriteRawLine("TableDesc.pFields.wStoredOffset is different");
                        ret = false;
                    }
                    if (desc1.pFields[ii].wLength != desc2.pFields[ii].wLength)
                    {
                        LogManager.Instance.LogEngine.WriteRawLine("TableDesc.pFields.wLength is different");
                        ret = false;
                    }
                    if (desc1.pFields[ii].wStoredLength != desc2.pFields[ii].wStoredLength)
                    {
                        LogManager.Instance.LogEngine.WriteRawLine("TableDesc.pFields.wStoredLength is different");
                        ret = false;
                    }
                    if (desc1.pFields[ii].wType != desc2.pFields[ii].wType)
                    {
                        LogManager.Instance.LogEngine.WriteRawLine("TableDesc.pFields.wType is different");
                        ret = false;
                    }
                    if (desc1.pFields[ii].wDecs != desc2.pFields[ii].wDecs)
                    {
                        LogManager.Instance.LogEngine.WriteRawLine("TableDesc.pFields.wDecs is different");
                        ret = false;
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Picks the subclass from the version data: MajorVersion up to 14001 gets the 14001 lists;
        /// above that, the US country gets 16001US and every other country gets 15001CAN. For
        /// example, 15001 with US gives SimplyDataDictionary_16001US.
        /// </summary>
        public static SimplyDataDictionary CreateSimplyDataDictionary(SimplySchemaXml schemaXml)
        {
            SimplyVersionInfo versionInfo = new SimplyVersionInfo();
            versionInfo.SetVersion(schemaXml.XmlData);
            // The version check comes before the country check, so country does not affect
            // versions up to 14001.
            if (versionInfo.MajorVersion <= 14001)
            {
                return new SimplyDataDictionary_14001();
            }
            else if (versionInfo.Country == SimplyVersionInfo.Countries.Country_US)
            {
                return new SimplyDataDictionary_16001US();
            }
            else
            {
                // canada
                return new SimplyDataDictionary_15001CAN();
            }
        }

        /// <summary>
        /// The year count is capped at MAX_HISTYEARS: a request of 120 creates years up to 99.
        /// </summary>
        public void SetupFinancialHistoricalTables(SimplySchemaXml schemaXml, int historicalYears)
        {
            SetupHistoricalTables(schemaXml, FinancialHistTablesList, Math.Min(historicalYears, MAX_HISTYEARS));
        }

        /// <summary>
        /// Caps at MAX_HISTYEARS_EXT, so a request of 10 keeps years 01..05 for these prefixes
        /// while financial prefixes get 01..10.
        /// </summary>
        public void SetupOtherHistoricalTables(SimplySchemaXml schemaXml, int historicalYears)
        {
            // only financial tables support historical years > 5, all other tables support up to 5 only
            SetupHistoricalTables(schemaXml, OtherHistTablesList, Math.Min(historicalYears, MAX_HISTYEARS_EXT));
        }
		
		// EMPLOYEE
		public void SetupEmployeeHistoricalTables(SimplySchemaXml schemaXml, int historicalYears)
        {
            // only financial tables support historical years > 5, all other tables support up to 5 only
            SetupHistoricalTables(schemaXml, EmployeeHistTablesList, Math.Min(historicalYears, MAX_HISTYEARS_EXT));
        }

        /// <summary>
        /// Matches against the combined list, so a name counts as historical if it fits a prefix in
        /// any category.
        /// </summary>
        public bool IsHistoricalTable(string tableName)
        {
            return IsHistoricalTable(tableName, HistTablesList);
        }

        public bool IsFinancialHistoricalTable(string tableName)
        {
            return IsHistoricalTable(tableName, FinancialHistTablesList);
        }

        public bool IsOtherHistoricalTable(string tableName)
        {
            return IsHistoricalTable(tableName, OtherHistTablesList);
        }

        public bool IsEmployeeHistoricalTable(string tableName)
        {
            return IsHistoricalTable(tableName, EmployeeHistTablesList);
        }
    } // class SimplyDataDictionary


    /// <summary>
    /// This class provides the lists for Simply 14 and earlier
    /// </summary>
    /// 

    internal class SimplyDataDictionary_14001: SimplyDataDictionary
    {
        /// <summary>
        /// All list setup runs in the base constructor through the virtual builders.
        /// </summary>
        public SimplyDataDictionary_14001() : base()
        {
        }

        /// <summary>
        /// Five financial prefixes; later versions inherit them through
        /// base.CreateFinancialTablesList.
        /// </summary>
        protected override List<string> CreateFinancialTablesList()
        {
            List<string> ret = base.CreateFinancialTablesList();
            ret.Add("tJEH");
            ret.Add("tJEAH");
            ret.Add("tGMscH");
            ret.Add("tJEPH");
            ret.Add("tJETH");
            return ret;
        }

        protected override List<string> CreateOtherTablesList()
        {
            List<string> ret = base.CreateOtherTablesList();
            return ret;
        }

        protected override List<string> CreateEmployeeTablesList()
        {
            List<string> ret = base.CreateEmployeeTablesList();
            return ret;
        }
    } // SimplyDataDictionary_14001


    /// <summary>
    /// This class overrides the lists which have changed for Simply 15
    /// </summary>
    /// 
    internal class SimplyDataDictionary_15001 : SimplyDataDictionary_14001
    {
        public SimplyDataDictionary_15001() : base()
        {
        }

        /// <summary>
        /// Adds one financial prefix on top of the five inherited, for six in total.
        /// </summary>
        protected override List<string> CreateFinancialTablesList()
        {
            List<string> ret = base.CreateFinancialTablesList();
            ret.Add("tJEPHH");
            return ret;
        }
        /// <summary>
        /// The 14001 level adds no other-table prefixes, so these two are the whole list for this
        /// level and its subclasses.
        /// </summary>
        protected override List<string> CreateOtherTablesList()
        {
            List<string> ret = base.CreateOtherTablesList();
            ret.Add("tBgtAH");
            ret.Add("tPjBFH");
            return ret;
        }
    } // SimplyDataDictionary_15001


    /// <summary>
    /// This class overrides the lists which have changed for Canadian Simply
    /// </summary>
    /// 
    internal class SimplyDataDictionary_15001CAN : SimplyDataDictionary_15001
    {
        public SimplyDataDictionary_15001CAN()
            : base()
        {
        }

        /// <summary>
        /// Canadian employee prefixes; versions above 14001 with a non-US country get these three
        /// in place of the US six.
        /// </summary>
        protected override List<string> CreateEmployeeTablesList()
        {
            List<string> ret = base.CreateEmployeeTablesList();
            ret.Add("tPySH");
            ret.Add("tPyS1H");
            ret.Add("tPyS2H");
            return ret;
        }
    } // SimplyDataDictionary_15001CAN

    /// <summary>
    /// This class overrides the lists which have changed for U.S. Simply
    /// </summary>
    /// 
    internal class SimplyDataDictionary_16001US : SimplyDataDictionary_15001
    {
        public SimplyDataDictionary_16001US()
            : base()
        {
        }

        /// <summary>
        /// US employee prefixes. Every name here is at most 6 characters, which leaves room for the
        /// two-digit year inside the 8-character name field.
        /// </summary>
        protected override List<string> CreateEmployeeTablesList()
        {
            List<string> ret = base.CreateEmployeeTablesList();
            ret.Add("tPQU1H");
            ret.Add("tPQU2H");
            ret.Add("tPQUH");
            ret.Add("tPSU1H");
            ret.Add("tPSU2H");
            ret.Add("tPSUH");
            return ret;
        }
    } // SimplyDataDictionary_16001US
}
