/*
 * Writes the permissions collected by SimplySecurityChecker to the destination through the
 * engine's ADOX catalog, calling SetTableSecurity once per collected table. The result is stored
 * in HasFixedProblems. An exception is logged and returns false. When the engine has no ADOX
 * catalog nothing is written and true is returned.
 */
using System;

namespace Simply.Conversion.Verification
{
    class SimplySecurityFixer : SimplySchemaXmlFixer
    {
        public SimplySecurityFixer(DbEngine dbEngine) : base(dbEngine)
        {
        }

        public override bool FixDifferences(SimplySchemaXmlComparer comparer)
        {
            if (comparer.IsInitialized)
            {
                comparer.HasFixedProblems = FixSecurity(comparer as SimplySecurityChecker);
            }
            return comparer.HasFixedProblems;
        }

        bool FixSecurity(SimplySecurityChecker checker)
        {
            VerificationEngine.Instance.Progress.AddProgress(checker.CheckerName, checker.TablesWithBadSecurity.Count, false);
            if (DbEngine.HasAdoxCatelog())
            {
                try
                {
                    DbEngine.OpenAdoxCatalog();

                    foreach (DbSecurity security in checker.TablesWithBadSecurity)
                    {
                        VerificationEngine.Instance.Progress.UpdateProgress(1);
                        DbEngine.SetTableSecurity(security);
                    }
                }
                catch (Exception e)
                {
                    LogManager.Instance.LogEngine.WriteException(e);
                    return false;
                }
                finally
                {
                    // Runs whether or not SetTableSecurity threw, so the catalog is closed before
                    // the progress entry is removed.
                    DbEngine.CloseAdoxCatalog();
                    VerificationEngine.Instance.Progress.RemoveProgress();
                }
            }

            return true;
        }
    }
}
