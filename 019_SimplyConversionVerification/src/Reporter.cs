using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using LorriTo.Globals;
using Simply.Conversion.Verification.Resources;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Reports the problems the checkers found and whether they were fixed; the report is shown and logged
    /// </summary>
    internal abstract class Reporter
    {
        private List<SimplyChecker> m_checkers;

        public Reporter()
        {
            m_checkers = new List<SimplyChecker>();
        }

        protected List<SimplyChecker> Checkers
        {
            get { return m_checkers; }
        }

        /// <summary>
        /// Adds a checker to the report; a checker that did not run is left out
        /// </summary>
        public void AddCheckerToReport(SimplyChecker checker)
        {
            if (checker != null)
            {
                m_checkers.Add(checker);
            }
        }

        /// <summary>
        /// Shows the summary of the verification
        /// </summary>
        public void DisplayErrorReport()
        {
            string report = BuildReport();
            LogReport(report);
            MessageBox.Show(report, Strings.REPORT_TITLE.ReplaceSimplyTags(), MessageBoxButtons.OK);
        }

        protected virtual string BuildReport()
        {
            StringBuilder report = new StringBuilder();
            foreach (SimplyChecker checker in Checkers)
            {
                if (checker.HasProblemsToFix)
                {
                    string format = checker.HasFixedProblems ? Strings.REPORT_FIXED : Strings.REPORT_NOTFIXED;
                    report.AppendLine(string.Format(format.ReplaceSimplyTags(), GetCheckerName(checker)));
                    AddCheckerDetails(checker, report);
                }
                if (checker.HasThirdPartyProblems)
                {
                    report.AppendLine(string.Format(Strings.REPORT_THIRDPARTY.ReplaceSimplyTags(), GetCheckerName(checker)));
                }
            }
            if (report.Length == 0)
            {
                report.AppendLine(Strings.REPORT_NOPROBLEMS.ReplaceSimplyTags());
            }
            return report.ToString();
        }

        /// <summary>
        /// Adds the details of a checker's problems to the report
        /// </summary>
        protected virtual void AddCheckerDetails(SimplyChecker checker, StringBuilder report)
        {
        }

        protected static string GetCheckerName(SimplyChecker checker)
        {
            return (checker.CheckerName.Length > 0) ? checker.CheckerName : Strings.REPORT_DATABASE.ReplaceSimplyTags();
        }

        protected static void LogReport(string report)
        {
            foreach (string line in report.TrimEnd().Split('\n'))
            {
                LogManager.Instance.LogEngine.WriteRawLine("# " + line.TrimEnd('\r'));
            }
            LogManager.Instance.LogEngine.SaveLog();
        }
    }

    /// <summary>
    /// Report of the basic verification: one line for each checker that found problems
    /// </summary>
    internal class BasicReporter : Reporter
    {
        public BasicReporter()
            : base()
        {
        }
    }

    /// <summary>
    /// Report of the advanced verification: also lists the records to fix, and asks before fixing them
    /// </summary>
    internal class AdvancedReporter : Reporter
    {
        public AdvancedReporter()
            : base()
        {
        }

        /// <summary>
        /// Asks whether to fix the records the checkers found; true when there are none
        /// </summary>
        public bool PromptToFixErrors()
        {
            StringBuilder details = new StringBuilder();
            foreach (SimplyChecker checker in Checkers)
            {
                AddCheckerDetails(checker, details);
            }
            if (details.Length == 0)
            {
                return true;
            }
            string prompt = Strings.PROMPT_FIX_RECORDS.ReplaceSimplyTags() + "\n\n" + details.ToString();
            LogReport(prompt);
            return MessageBox.Show(prompt, Strings.REPORT_TITLE.ReplaceSimplyTags(), MessageBoxButtons.YesNo) == DialogResult.Yes;
        }

        protected override void AddCheckerDetails(SimplyChecker checker, StringBuilder report)
        {
            SimplyRecordsChecker recordsChecker = checker as SimplyRecordsChecker;
            if (recordsChecker != null && recordsChecker.HasRecordsToFix)
            {
                foreach (SimplyInvalidRecord record in recordsChecker.RecordsToFixList)
                {
                    string description = (record.Description.Length > 0) ? record.Description : record.TableName;
                    report.AppendLine(string.Format(Strings.REPORT_RECORD.ReplaceSimplyTags(), description, record.Operation));
                }
            }
        }
    }
}
