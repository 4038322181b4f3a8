using System;
using System.IO;
using LorriTo.Globals;
using Simply.Conversion.Verification.Resources;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Verifies and fixes a company database after its conversion:
    ///   SimplyConversionVerification company.SAI [basic|advanced] [/silent]
    /// The database files are backed up first. After the verification of its mode, the payments that
    /// version 15001 saved with an over-long reference are cut. When that fails, the backup is put back and
    /// the verified files are kept, compressed, among the backups. /silent shows no window and asks nothing.
    /// </summary>
    internal static class Program
    {
        [STAThread]
        private static int Main(string[] args)
        {
            if (args.Length == 0 || !DbManager.Instance.IsFileValid(args[0]))
            {
                Console.Error.WriteLine("Usage: SimplyConversionVerification <company.SAI|.CSI|.sdb|.cdb> [basic|advanced] [/silent]");
                return 2;
            }
            string dbPath = Path.GetFullPath(args[0]);
            bool advanced = Array.Exists(args, delegate(string arg) { return arg.Equals("advanced", StringComparison.OrdinalIgnoreCase); });
            bool nonSilentMode = !Array.Exists(args, delegate(string arg) { return arg.Equals("/silent", StringComparison.OrdinalIgnoreCase); });

            if (nonSilentMode)
            {
                VerificationEngine.Instance.InitializeProgressTracker(null, Strings.REPORT_TITLE.ReplaceSimplyTags(), 2, false);
            }

            bool result = false;
            try
            {
                DbEngine dbEngine = DbManager.Instance.GetDbEngine(dbPath, false);
                if (dbEngine.Backup(VerificationEngine.Instance.Progress))
                {
                    VerificationMode mode = advanced ? new AdvancedVerificationMode() : new BasicVerificationMode();
                    result = mode.VerifyFixDatabase(dbPath, nonSilentMode);
                    if (result)
                    {
                        // the payments that version 15001 wrote with an over-long reference
                        SimplyVersionInfo dbVersion = new SimplyVersionInfo();
                        dbVersion.SetVersion(dbEngine);
                        result = VerificationEngine.Instance.FixPaymentOverflowRecords(VerificationEngine.Instance.CheckPaymentOverflowRecords(dbEngine, dbVersion));
                    }
                    if (!result)
                    {
                        dbEngine.Restore(true, VerificationEngine.Instance.Progress);
                    }
                }
            }
            catch (Exception e)
            {
                // such as a database engine that this machine lacks
                LogManager.Instance.LogEngine.WriteException(e);
                result = false;
            }

            if (nonSilentMode)
            {
                VerificationEngine.Instance.TerminateProgressTracker();
            }
            LogManager.Instance.LogEngine.SaveLog();
            Console.WriteLine("{0}: {1} (log: {2})", dbPath, result ? "verified" : "not verified", LogManager.Instance.LogEngine.LogPath);
            return result ? 0 : 1;
        }
    }
}
