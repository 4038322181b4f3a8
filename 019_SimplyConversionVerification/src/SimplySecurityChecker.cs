/*
 * Compares table permissions between the source and destination XML data and collects, per table,
 * the group and user rights that differ. Compare walks every table of the destination schema and
 * loads a DbSecurity for that name from each side's XmlData. It keeps the difference only if it
 * holds at least one right. The collected list drives HasDifferences and is what
 * SimplySecurityFixer applies. Initialize must run first, because it creates the list.
 */
using System;
using System.Collections.Generic;
using System.Data;

namespace Simply.Conversion.Verification
{
    class SimplySecurityChecker : SimplySchemaXmlComparer
    {
        /// <summary>
        /// Created in Initialize and null before it.
        /// </summary>
        private List<DbSecurity> m_tableWithBadSecurity;

        public SimplySecurityChecker()
        {
        }
        
        public override string CheckerName
		{
			get 
			{
                return LorriTo.Globals.SimplyConstants.ReplaceSimplyTags(Resources.Strings.VERIFICATION_SECURITY);
			}
		}

        public List<DbSecurity> TablesWithBadSecurity
        {
            get { return m_tableWithBadSecurity; }
        }

        public override bool HasDifferences
        {
            // Returns false before Initialize instead of touching the null list.
            get { return IsInitialized ? (TablesWithBadSecurity.Count > 0) : false; }
        }

        public override bool IsValidForEngine(DbEngine dbEngine)
        {
            return DbEngineDifferences.CreateDifferences(dbEngine).CanVerifySecurity;
        }

        public override void Initialize(SimplySchemaXml source, SimplySchemaXml destination)
        {
            base.Initialize(source, destination);
            // The list is pre-sized to the destination table count, which allows at most one entry
            // per table.
            m_tableWithBadSecurity = (DestSchema.Tables.Count > 0) ? new List<DbSecurity>(DestSchema.Tables.Count) : new List<DbSecurity>();
        }

        public override void Compare()
        {
            if (!IsInitialized)
                return;

            // One progress unit per destination table.
            VerificationEngine.Instance.Progress.AddProgress(CheckerName, DestSchema.Tables.Count, false);

            foreach (DataTable table in DestSchema.Tables)
            {
                VerificationEngine.Instance.Progress.UpdateProgress(1);

                DbSecurity src = new DbSecurity(table.TableName);
                DbSecurity dest = new DbSecurity(table.TableName);

                // A table is compared only when both sides load its security; if either side
                // fails, the table is skipped without a log entry.
                if (src.GetFromDataSet(SrcXmlData) && dest.GetFromDataSet(DestXmlData))
                {
                    DbSecurity diffSecurity = CompareSecurity(src, dest);
                    if (diffSecurity != null)
                    {
                        if ((diffSecurity.GroupRights.Count > 0) || (diffSecurity.UserRights.Count > 0))
                        {
                            TablesWithBadSecurity.Add(diffSecurity);
                        }
                    }
                }
            }

            VerificationEngine.Instance.Progress.RemoveProgress();
        }

        public override SimplySchemaXmlFixer CreateSchemaXmlFixer(DbEngine dbEngine)
        {
            return new SimplySecurityFixer(dbEngine);
        }

        /// <summary>
        /// Builds a DbSecurity that holds the left side's rights wherever the two sides differ. A
        /// group missing on the right is logged as Missing. A group whose rights differ is logged
        /// as Corrupted, with both sides' rights. Users are recorded only when present on both
        /// sides with different rights. Returns null when the table names differ.
        /// </summary>
        private DbSecurity CompareSecurity(DbSecurity leftSecurity, DbSecurity rightSecurity)
        {
            DbSecurity diffSecurity = new DbSecurity(leftSecurity.TableName);

            if (leftSecurity.TableName.CompareTo(rightSecurity.TableName) != 0)
                return null;

            foreach (string group in leftSecurity.GroupRights.Keys)
            {
                if (rightSecurity.GroupRights.ContainsKey(group))
                {
                    if (leftSecurity.GroupRights[group] != rightSecurity.GroupRights[group])
                    {
                        LogManager.Instance.LogEngine.WriteSecurityStatus(LogEngine.LogDbDataStatus.Corrupted, leftSecurity.TableName, group);
                        LogManager.Instance.LogEngine.WriteSecurityRights(leftSecurity, true, group);
                        LogManager.Instance.LogEngine.WriteSecurityRights(rightSecurity, true, group);

                        // The left, or source, value is stored, so the fixer writes the source's
                        // rights.
                        diffSecurity.AddGroupPermission(group, leftSecurity.GroupRights[group]);
                    }
                }
                else
                {
                    LogManager.Instance.LogEngine.WriteSecurityStatus(LogEngine.LogDbDataStatus.Missing, leftSecurity.TableName, group);
                    diffSecurity.AddGroupPermission(group, leftSecurity.GroupRights[group]);
                }
            }
            foreach (string user in leftSecurity.UserRights.Keys)
            {
                if (rightSecurity.UserRights.ContainsKey(user) && (leftSecurity.UserRights[user] != rightSecurity.UserRights[user]))
                {
                    LogManager.Instance.LogEngine.WriteSecurityStatus(LogEngine.LogDbDataStatus.Corrupted, leftSecurity.TableName, user);
                    LogManager.Instance.LogEngine.WriteSecurityRights(leftSecurity, false, user);
                    LogManager.Instance.LogEngine.WriteSecurityRights(rightSecurity, false, user);

                    diffSecurity.AddUserPermission(user, leftSecurity.UserRights[user]);
                }
            }
            return diffSecurity;
        }
    }
}
