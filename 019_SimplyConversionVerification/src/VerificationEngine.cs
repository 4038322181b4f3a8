/*
 * Runs the verify and repair passes of a database check, each inside its own log section. Every
 * Check or Compare method follows the same steps. It writes a begin header and indents the log,
 * then builds a checker or comparer for the given DbEngine. It runs that object only when the
 * object accepts the engine, and it logs any exception instead of rethrowing it. Then it
 * unindents, writes the end header, saves the log and returns the object. The matching Fix method
 * takes that returned object, acts only when it reports something to fix, and turns the fixer's
 * result or an exception into a bool. One shared engine, reached through Instance, also owns the
 * ProgressTracker, and MarkTableFixed records a finished run in tVerLog inside a transaction.
 */
using System;
using System.Windows.Forms;

using LorriTo.Globals;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Engine for handling verification and repair
    /// </summary>
    internal sealed class VerificationEngine
    {
        /// <summary>
        /// Creates the shared engine the first time it is read and returns that same object on
        /// every later read. The null check and the creation both run while m_lock is held, so two
        /// threads arriving together cannot both see null and build two engines.
        /// </summary>
        public static VerificationEngine Instance
        {
            get
            {
                lock (m_lock)
                {
                    // Only the first caller finds null. Nothing in this class clears m_instance
                    // afterwards, so the same engine and its tracker field are reused for every
                    // later run.
                    if (m_instance == null)
                    {
                        m_instance = new VerificationEngine();
                    }
                    return m_instance;
                }
            }
        }

        /// <summary>
        /// Returns the tracker that is current when it is read. After TerminateProgressTracker
        /// replaces the field, a reference fetched earlier still points to the old, ended tracker
        /// and not to the new one.
        /// </summary>
        public ProgressTracker Progress
        {
            get { return m_progressTracker; }
        }

        /// <summary>
        /// Gives the engine a tracker straight away, so Progress returns a tracker object even
        /// before InitializeProgressTracker has been called.
        /// </summary>
        public VerificationEngine()
        {
            m_progressTracker = new ProgressTracker();
        }

        /// <summary>
        /// Builds a new ProgressDialog from the owner window, title, level count and cancel flag,
        /// attaches it to the current tracker and starts that tracker. Pair each call with
        /// TerminateProgressTracker so the next run starts on a new tracker.
        /// </summary>
        public void InitializeProgressTracker(Form ownerWindow, string title, int numLevels, bool showCancel)
        {
            ProgressDialog progressDialog = new ProgressDialog(ownerWindow, title, numLevels, showCancel);
            m_progressTracker.AttachDialog(progressDialog);

            m_progressTracker.StartProgress();
        }

        /// <summary>
        /// Ends the current tracker first and only then replaces it. If the order were swapped, the
        /// running tracker would be dropped from this engine without EndProgress ever being called
        /// on it.
        /// </summary>
        public void TerminateProgressTracker()
        {
            m_progressTracker.EndProgress();
            m_progressTracker = new ProgressTracker();
        }

        /// <summary>
        /// Verifies the destination schema against the source schema. The comparer is returned in
        /// every case, even when the engine is rejected or Initialize or Compare threw. Callers
        /// must read its state, such as HasDifferences, rather than wait for an exception. The
        /// returned comparer is the input that FixSchema expects.
        /// </summary>
        public SimplySchemaComparer CompareSchema(SimplySchemaXml srcSchemaXml, SimplySchemaXml destSchemaXml, DbEngine dbEngine)
        {
            // Opens the log section. The begin format string receives the tag-replaced action word
            // as argument 0 and the subject as argument 1. The end header below uses the same
            // pair, so both brackets name the same section.
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_SCHEMA))
                );
            // This Indent and the Unindent below stay balanced when Initialize or Compare fails,
            // because exceptions inside the try are caught and logged there rather than passed up.
            LogManager.Instance.LogEngine.Indent();

            SimplySchemaComparer schemaComparer = new SimplySchemaComparer();

            // When the comparer rejects this engine, nothing is initialised or compared, and the
            // new comparer is returned as it was constructed.
            if (schemaComparer.IsValidForEngine(dbEngine))
            {
                try
                {
                    // Compare takes no arguments, so it relies on the source and destination
                    // schemas handed over here, and Initialize has to run first.
                    schemaComparer.Initialize(srcSchemaXml, destSchemaXml);

                    schemaComparer.Compare();
                }
                catch (Exception ex)
                {
                    // The exception is written into the open log section and then swallowed.
                    // Control carries on to close and save the section as usual.
                    LogManager.Instance.LogEngine.WriteException(ex);
                }
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_SCHEMA))
                );
            // Saving at the end of each section means this section's output is stored before the
            // caller starts the next pass.
            LogManager.Instance.LogEngine.SaveLog();

            return schemaComparer;
        }

        /// <summary>
        /// Applies the schema repairs for a comparer returned by CompareSchema. Returns true when
        /// there was nothing to fix or the fixer reported success. Returns false when the fixer
        /// reported failure or anything inside the try threw.
        /// </summary>
        public bool FixSchema(SimplySchemaComparer comparer, DbEngine dbEngine)
        {
            // Starting at true means a comparer with no differences counts as a success, and no
            // fixer is created.
            bool success = true;

            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_SCHEMA))
                );
            LogManager.Instance.LogEngine.Indent();

            try
            {
                if (comparer.HasDifferences)
                {
                    // The comparer builds a fixer for this engine and is then handed back to that
                    // fixer. The fixer therefore works from the differences this same comparer
                    // recorded.
                    SimplySchemaXmlFixer xmlFixer = comparer.CreateSchemaXmlFixer(dbEngine);

                    // The fixer's bool becomes the method's result unchanged.
                    success = xmlFixer.FixDifferences(comparer);
                }
            }
            catch (Exception ex)
            {
                LogManager.Instance.LogEngine.WriteException(ex);
                // An exception turns the result into failure but is not rethrown. The caller
                // learns of it only through the false return value and the log entry.
                success = false;
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_SCHEMA))
                );
            LogManager.Instance.LogEngine.SaveLog();

            return success;
        }

        /// <summary>
        /// Works like CompareSchema, but checks security settings between the two schemas. The
        /// checker is always returned, whatever happened, so FixSecurity can act on it.
        /// </summary>
        public SimplySecurityChecker CheckSecurity(SimplySchemaXml srcSchemaXml, SimplySchemaXml destSchemaXml, DbEngine dbEngine)
        {
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_SECURITY))
                );
            LogManager.Instance.LogEngine.Indent();

            SimplySecurityChecker securityChecker = new SimplySecurityChecker();

            // A rejected engine skips Initialize and Compare and returns the checker untouched.
            if (securityChecker.IsValidForEngine(dbEngine))
            {
                try
                {
                    securityChecker.Initialize(srcSchemaXml, destSchemaXml);

                    securityChecker.Compare();
                }
                catch (Exception ex)
                {
                    LogManager.Instance.LogEngine.WriteException(ex);
                }
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_SECURITY))
                );
            LogManager.Instance.LogEngine.SaveLog();

            return securityChecker;
        }

        /// <summary>
        /// Works like FixSchema. A checker without differences gives true. Otherwise the checker
        /// creates a SimplySchemaXmlFixer for the engine and that fixer's result is returned. Any
        /// exception is logged and gives false.
        /// </summary>
        public bool FixSecurity(SimplySecurityChecker checker, DbEngine dbEngine)
        {
            bool success = true;

            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_SECURITY))
                );
            LogManager.Instance.LogEngine.Indent();

            try
            {
                if (checker.HasDifferences)
                {
                    // Security repairs use the same SimplySchemaXmlFixer type as the schema and
                    // data dictionary repairs. Which fixer is built for the engine is decided
                    // inside the checker's CreateSchemaXmlFixer.
                    SimplySchemaXmlFixer xmlFixer = checker.CreateSchemaXmlFixer(dbEngine);

                    success = xmlFixer.FixDifferences(checker);
                }
            }
            catch (Exception ex)
            {
                LogManager.Instance.LogEngine.WriteException(ex);
                success = false;
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_SECURITY))
                );
            LogManager.Instance.LogEngine.SaveLog();

            return success;
        }

        /// <summary>
        /// Verifies the data dictionary in the same shape as CompareSchema: Initialize with both
        /// schemas, then Compare, and any exception only logged. The returned comparer is the input
        /// for FixDataDictionary.
        /// </summary>
        public SimplyDataDictComparer CompareDataDictionary(SimplySchemaXml srcSchemaXml, SimplySchemaXml destSchemaXml, DbEngine dbEngine)
        {
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_DATADICT))
                );
            LogManager.Instance.LogEngine.Indent();

            SimplyDataDictComparer dataDictComparer = new SimplyDataDictComparer();

            if (dataDictComparer.IsValidForEngine(dbEngine))
            {
                try
                {
                    // Initialize comes before Compare for the same reason as in CompareSchema:
                    // Compare takes no schemas of its own.
                    dataDictComparer.Initialize(srcSchemaXml, destSchemaXml);

                    dataDictComparer.Compare();
                }
                catch (Exception ex)
                {
                    LogManager.Instance.LogEngine.WriteException(ex);
                }
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_DATADICT))
                );
            LogManager.Instance.LogEngine.SaveLog();

            return dataDictComparer;
        }

        /// <summary>
        /// Repairs data dictionary differences from CompareDataDictionary. Returns true without
        /// doing anything when no differences were recorded, and false on a failed fix or any
        /// exception.
        /// </summary>
        public bool FixDataDictionary(SimplyDataDictComparer comparer, DbEngine dbEngine)
        {
            bool success = true;

            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_DATADICT))
                );
            LogManager.Instance.LogEngine.Indent();

            try
            {
                if (comparer.HasDifferences)
                {
                    SimplySchemaXmlFixer xmlFixer = comparer.CreateSchemaXmlFixer(dbEngine);

                    // The comparer that found the differences is the one passed to the fixer it
                    // created.
                    success = xmlFixer.FixDifferences(comparer);
                }
            }
            catch (Exception ex)
            {
                LogManager.Instance.LogEngine.WriteException(ex);
                success = false;
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_DATADICT))
                );
            LogManager.Instance.LogEngine.SaveLog();

            return success;
        }

        /// <summary>
        /// Compares the next-id values of the source and destination schemas, using the same log
        /// section and the same catch-and-log pattern. The comparer is returned for FixNextPIds
        /// whether or not the comparison finished.
        /// </summary>
        public SimplyNxtPIdsComparer CompareNextPIds(SimplySchemaXml srcSchemaXml, SimplySchemaXml destSchemaXml, DbEngine dbEngine)
        {
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_NEXTPIDS))
                );
            LogManager.Instance.LogEngine.Indent();

            SimplyNxtPIdsComparer nxtPIdsComparer = new SimplyNxtPIdsComparer();

            if (nxtPIdsComparer.IsValidForEngine(dbEngine))
            {
                try
                {
                    // Both schemas are stored before Compare runs, matching the order used by the
                    // other schema-based comparisons.
                    nxtPIdsComparer.Initialize(srcSchemaXml, destSchemaXml);

                    nxtPIdsComparer.Compare();
                }
                catch (Exception ex)
                {
                    LogManager.Instance.LogEngine.WriteException(ex);
                }
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_NEXTPIDS))
                );
            LogManager.Instance.LogEngine.SaveLog();

            return nxtPIdsComparer;
        }

        /// <summary>
        /// Applies next-id repairs through the comparer's own SimplySchemaXmlFixer. Returns true
        /// when there was nothing to fix or the fix succeeded, and false otherwise.
        /// </summary>
        public bool FixNextPIds(SimplyNxtPIdsComparer comparer, DbEngine dbEngine)
        {
            bool success = true;

            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_NEXTPIDS))
                );
            LogManager.Instance.LogEngine.Indent();

            try
            {
                if (comparer.HasDifferences)
                {
                    SimplySchemaXmlFixer xmlFixer = comparer.CreateSchemaXmlFixer(dbEngine);

                    success = xmlFixer.FixDifferences(comparer);
                }
            }
            catch (Exception ex)
            {
                LogManager.Instance.LogEngine.WriteException(ex);
                success = false;
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_NEXTPIDS))
                );
            LogManager.Instance.LogEngine.SaveLog();

            return success;
        }

        /// <summary>
        /// Record checkers differ from the schema comparers: they receive the engine and the
        /// database version in their constructor and need no Initialize call, and CheckRecords does
        /// the work. The checker is returned even if CheckRecords threw or the engine was rejected.
        /// </summary>
        public SimplyCorruptedRecordsChecker CheckCorruptedRecords(DbEngine dbEngine, SimplyVersionInfo dbVersion)
        {
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_RECORDS_CORRUPTED))
                );
            LogManager.Instance.LogEngine.Indent();

            // dbEngine goes both into the constructor and, below, into IsValidForEngine. The
            // constructor therefore runs before the engine has been accepted.
            SimplyCorruptedRecordsChecker corruptedRecordChecker = new SimplyCorruptedRecordsChecker(dbEngine, dbVersion);

            if (corruptedRecordChecker.IsValidForEngine(dbEngine))
            {
                try
                {
                    corruptedRecordChecker.CheckRecords();
                }
                catch (Exception ex)
                {
                    LogManager.Instance.LogEngine.WriteException(ex);
                }
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_RECORDS_CORRUPTED))
                );
            LogManager.Instance.LogEngine.SaveLog();

            return corruptedRecordChecker;
        }

        /// <summary>
        /// No DbEngine parameter here: CreateRecordsFixer takes no arguments, so the fixer is built
        /// from the checker alone. Returns true when there is nothing to fix or the fixer succeeds.
        /// </summary>
        public bool FixCorruptedRecords(SimplyCorruptedRecordsChecker checker)
        {
            bool success = true;

            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_RECORDS_CORRUPTED))
                );
            LogManager.Instance.LogEngine.Indent();

            try
            {
                // When HasRecordsToFix is false, no fixer is created and success stays true.
                if (checker.HasRecordsToFix)
                {
                    SimplyRecordsFixer recordsFixer = checker.CreateRecordsFixer();

                    // The fixer receives the same checker that created it, and its bool is
                    // returned as the outcome of this section.
                    success = recordsFixer.FixInvalidRecords(checker);
                }
            }
            catch (Exception ex)
            {
                LogManager.Instance.LogEngine.WriteException(ex);
                // Any exception from creating or running the fixer is logged and reported as
                // false.
                success = false;
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_RECORDS_CORRUPTED))
                );
            LogManager.Instance.LogEngine.SaveLog();

            return success;
        }

        /// <summary>
        /// Checks for orphaned records with the same constructor-plus-CheckRecords flow as the
        /// corrupted-record check. The checker is returned for FixOrphanedRecords.
        /// </summary>
        public SimplyOrphanedRecordsChecker CheckOrphanedRecords(DbEngine dbEngine, SimplyVersionInfo dbVersion)
        {
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_RECORDS_ORPHANED))
                );
            LogManager.Instance.LogEngine.Indent();

            SimplyOrphanedRecordsChecker orphanedRecordChecker = new SimplyOrphanedRecordsChecker(dbEngine, dbVersion);

            if (orphanedRecordChecker.IsValidForEngine(dbEngine))
            {
                try
                {
                    // CheckRecords is the only call inside the try. Failures are logged and the
                    // checker keeps whatever state it had reached.
                    orphanedRecordChecker.CheckRecords();
                }
                catch (Exception ex)
                {
                    LogManager.Instance.LogEngine.WriteException(ex);
                }
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_RECORDS_ORPHANED))
                );
            LogManager.Instance.LogEngine.SaveLog();

            return orphanedRecordChecker;
        }

        /// <summary>
        /// Fixes orphaned records through a SimplyRecordsFixer built by the checker. Returns true
        /// when nothing needed fixing or the fixer succeeded, and false on failure or exception.
        /// </summary>
        public bool FixOrphanedRecords(SimplyOrphanedRecordsChecker checker)
        {
            bool success = true;

            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_RECORDS_ORPHANED))
                );
            LogManager.Instance.LogEngine.Indent();

            try
            {
                if (checker.HasRecordsToFix)
                {
                    SimplyRecordsFixer recordsFixer = checker.CreateRecordsFixer();

                    success = recordsFixer.FixInvalidRecords(checker);
                }
            }
            catch (Exception ex)
            {
                LogManager.Instance.LogEngine.WriteException(ex);
                success = false;
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_RECORDS_ORPHANED))
                );
            LogManager.Instance.LogEngine.SaveLog();

            return success;
        }

        /// <summary>
        /// The section subject here is the literal text Null Records rather than a resource string.
        /// Only the format string and the action word go through ReplaceSimplyTags.
        /// </summary>
        public SimplyNullRecSqlChecker CheckNullRecSqlRecords(DbEngine dbEngine, SimplyVersionInfo dbVersion)
        {
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    "Null Records")
                );
            LogManager.Instance.LogEngine.Indent();

            SimplyNullRecSqlChecker nullRecChecker = new SimplyNullRecSqlChecker(dbEngine, dbVersion);

            if (nullRecChecker.IsValidForEngine(dbEngine))
            {
                try
                {
                    // Runs only after the checker has accepted the engine. Any exception is logged
                    // in this section and does not reach the caller.
                    nullRecChecker.CheckRecords();
                }
                catch (Exception ex)
                {
                    LogManager.Instance.LogEngine.WriteException(ex);
                }
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    "Null Records")
                );
            LogManager.Instance.LogEngine.SaveLog();

            return nullRecChecker;
        }

        /// <summary>
        /// Repairs the records found by CheckNullRecSqlRecords. The log header uses the same
        /// literal subject as the check, so the verify and fix sections can be paired in the log.
        /// </summary>
        public bool FixNullRecSqlRecords(SimplyNullRecSqlChecker checker)
        {
            bool success = true;

            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    "Null Records")
                );
            LogManager.Instance.LogEngine.Indent();

            try
            {
                if (checker.HasRecordsToFix)
                {
                    SimplyRecordsFixer recordsFixer = checker.CreateRecordsFixer();

                    // The fixer's result is the return value. When no records needed fixing, this
                    // line is never reached and the result stays true.
                    success = recordsFixer.FixInvalidRecords(checker);
                }
            }
            catch (Exception ex)
            {
                LogManager.Instance.LogEngine.WriteException(ex);
                success = false;
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    "Null Records")
                );
            LogManager.Instance.LogEngine.SaveLog();

            return success;
        }

        /// <summary>
        /// Checks for duplicated records with the literal subject Duplicated Records. The checker
        /// is built from the engine and version and returned whether or not CheckRecords completed.
        /// </summary>
        public SimplyDuplicatedRecSqlChecker CheckDuplicatedRecSqlRecords(DbEngine dbEngine, SimplyVersionInfo dbVersion)
        {
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    "Duplicated Records")
                );
            LogManager.Instance.LogEngine.Indent();

            SimplyDuplicatedRecSqlChecker duplicatedRecChecker = new SimplyDuplicatedRecSqlChecker(dbEngine, dbVersion);

            if (duplicatedRecChecker.IsValidForEngine(dbEngine))
            {
                try
                {
                    duplicatedRecChecker.CheckRecords();
                }
                catch (Exception ex)
                {
                    LogManager.Instance.LogEngine.WriteException(ex);
                }
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    "Duplicated Records")
                );
            LogManager.Instance.LogEngine.SaveLog();

            return duplicatedRecChecker;
        }

        /// <summary>
        /// Fixes the records found by CheckDuplicatedRecSqlRecords through the checker's own fixer.
        /// Any exception is logged and reported as false.
        /// </summary>
        public bool FixDuplicatedRecSqlRecords(SimplyDuplicatedRecSqlChecker checker)
        {
            bool success = true;

            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    "Duplicated Records")
                );
            LogManager.Instance.LogEngine.Indent();

            try
            {
                if (checker.HasRecordsToFix)
                {
                    SimplyRecordsFixer recordsFixer = checker.CreateRecordsFixer();

                    success = recordsFixer.FixInvalidRecords(checker);
                }
            }
            catch (Exception ex)
            {
                LogManager.Instance.LogEngine.WriteException(ex);
                success = false;
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    "Duplicated Records")
                );
            LogManager.Instance.LogEngine.SaveLog();

            return success;
        }

        /// <summary>
        /// Runs the payment overflow record check under a literal Payment Overflow Records header.
        /// It follows the same construct, accept-engine, CheckRecords, log-on-error order as the
        /// other record checks.
        /// </summary>
        public PaymentsBufferOverflowSqlChecker CheckPaymentOverflowRecords(DbEngine dbEngine, SimplyVersionInfo dbVersion)
        {
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    "Payment Overflow Records")
                );
            LogManager.Instance.LogEngine.Indent();

            PaymentsBufferOverflowSqlChecker checker = new PaymentsBufferOverflowSqlChecker(dbEngine, dbVersion);

            if (checker.IsValidForEngine(dbEngine))
            {
                try
                {
                    checker.CheckRecords();
                }
                catch (Exception ex)
                {
                    LogManager.Instance.LogEngine.WriteException(ex);
                }
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY),
                    "Payment Overflow Records")
                );
            LogManager.Instance.LogEngine.SaveLog();

            return checker;
        }

        /// <summary>
        /// Repairs the payment overflow records through the checker's SimplyRecordsFixer. Returns
        /// true when there is nothing to fix.
        /// </summary>
        public bool FixPaymentOverflowRecords(PaymentsBufferOverflowSqlChecker checker)
        {
            bool success = true;

            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    "Payment Overflow Records")
                );
            LogManager.Instance.LogEngine.Indent();

            try
            {
                if (checker.HasRecordsToFix)
                {
                    SimplyRecordsFixer recordsFixer = checker.CreateRecordsFixer();

                    success = recordsFixer.FixInvalidRecords(checker);
                }
            }
            catch (Exception ex)
            {
                LogManager.Instance.LogEngine.WriteException(ex);
                success = false;
            }

            LogManager.Instance.LogEngine.Unindent();
            LogManager.Instance.LogEngine.WriteRawLine(
                String.Format(
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END),
                    SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_FIX),
                    "Payment Overflow Records")
                );
            LogManager.Instance.LogEngine.SaveLog();

            return success;
        }

		/// <summary>
		/// In this section the begin and end format strings and the action word go straight from
		/// the resources into string.Format, with no ReplaceSimplyTags step. The subject is the
		/// literal Employee Records.
		/// </summary>
		public SimplyEmployeeRecordsChecker CheckEmployeeRecords(DbEngine dbEngine, SimplyVersionInfo dbVersion)
        {
			LogManager.Instance.LogEngine.WriteRawLine(
				string.Format(
					Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_BEGIN,
					Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY,
					"Employee Records")
				);
			LogManager.Instance.LogEngine.Indent();

			SimplyEmployeeRecordsChecker checker = new SimplyEmployeeRecordsChecker(dbEngine, dbVersion);

            if (checker.IsValidForEngine(dbEngine))
            {
                try
                {
                    // The employee checker runs only for an accepted engine. Its failures are
                    // logged and swallowed like those of the other record checks.
                    checker.CheckRecords();
                }
                catch (Exception ex)
                {
					LogManager.Instance.LogEngine.WriteException(ex);
				}
			}

			LogManager.Instance.LogEngine.Unindent();
			LogManager.Instance.LogEngine.WriteRawLine(
				string.Format(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_LOGSECTION_END, 
				Simply.Conversion.Verification.Resources.Strings.VERIFICATION_VERIFY,
				"Employee Records")
				);
			LogManager.Instance.LogEngine.SaveLog();

			return checker;
		}

		/// <summary>
		/// Fixes employee records through the same SimplyRecordsFixer route as the other record
		/// checks. Inside this namespace, Resources.Strings resolves to the same resource class as
		/// the fully qualified name used earlier.
		/// </summary>
		public bool FixEmployeeRecords(SimplyEmployeeRecordsChecker checker)
		{
			bool success = true;

			LogManager.Instance.LogEngine.WriteRawLine(
				string.Format(
				Resources.Strings.VERIFICATION_LOGSECTION_BEGIN,
				Resources.Strings.VERIFICATION_FIX,
				"Employee Records")
				);
			LogManager.Instance.LogEngine.Indent();

			try
			{
				// With no records to fix, no fixer is created and the method returns true.
				if (checker.HasRecordsToFix)
				{
					SimplyRecordsFixer recordsFixer = checker.CreateRecordsFixer();
					success = recordsFixer.FixInvalidRecords(checker);
				}
			}
			catch (Exception ex)
			{
				LogManager.Instance.LogEngine.WriteException(ex);
				success = false;
			}

			LogManager.Instance.LogEngine.Unindent();
			LogManager.Instance.LogEngine.WriteRawLine(
				string.Format(Resources.Strings.VERIFICATION_LOGSECTION_END,
				Resources.Strings.VERIFICATION_FIX,
				"Employee Records")
				);
			LogManager.Instance.LogEngine.SaveLog();

			return success;
		}

        /// <summary>
        /// Verifies historical data integrity. Unlike the other checks, this method opens the
        /// engine's connection itself around CheckHistory and closes it afterwards. The checker is
        /// given only the engine, with no version information.
        /// </summary>
        public SimplyHistoryChecker CheckHistoryIntegrity(DbEngine dbEngine)
        {
			LogManager.Instance.LogEngine.WriteRawLine(
				string.Format(
				Resources.Strings.VERIFICATION_LOGSECTION_BEGIN,
				Resources.Strings.VERIFICATION_VERIFY,
				"Historical data integrity")
				);
            LogManager.Instance.LogEngine.Indent();

            SimplyHistoryChecker checker = new SimplyHistoryChecker(dbEngine);

            if (checker.IsValidForEngine(dbEngine))
            {
                try
                {
					// The connection is opened only after IsValidForEngine has accepted the
					// engine, so a rejected engine is not opened here.
					dbEngine.OpenConnection();
                    checker.CheckHistory();
					dbEngine.CloseConnection();
				}
                catch (Exception ex)
                {
					// A failure anywhere in the open, check or close sequence is logged here. The
					// section is still closed and saved below.
					LogManager.Instance.LogEngine.WriteException(ex);
				}
			}

			LogManager.Instance.LogEngine.Unindent();
			LogManager.Instance.LogEngine.WriteRawLine(
				string.Format(Resources.Strings.VERIFICATION_LOGSECTION_END,
				Resources.Strings.VERIFICATION_VERIFY,
				"Historical data integrity")
				);
			LogManager.Instance.LogEngine.SaveLog();

			return checker;
		}

        /// <summary>
        /// Verifies the employee history data dictionary under the payroll data dictionary header.
        /// The checker is built from the engine alone, runs CheckEmployeeDataDict for an accepted
        /// engine, and is returned for FixEmployeeHistoryDataDict.
        /// </summary>
        public EmployeeHistoryDataDictChecker CheckEmployeeHistoryDataDict(DbEngine dbEngine)
        {
			LogManager.Instance.LogEngine.WriteRawLine(
				string.Format(
				Resources.Strings.VERIFICATION_LOGSECTION_BEGIN,
				Resources.Strings.VERIFICATION_VERIFY,
				Resources.Strings.VERIFICATION_PAYROLLDATADICT)
				);
			LogManager.Instance.LogEngine.Indent();

			EmployeeHistoryDataDictChecker checker = new EmployeeHistoryDataDictChecker(dbEngine);

            if (checker.IsValidForEngine(dbEngine))
            {
                try
                {
                    checker.CheckEmployeeDataDict();
                }
                catch (Exception ex)
                {
					LogManager.Instance.LogEngine.WriteException(ex);
				}
			}

			LogManager.Instance.LogEngine.Unindent();
			LogManager.Instance.LogEngine.WriteRawLine(
				string.Format(
				Resources.Strings.VERIFICATION_LOGSECTION_END,
				Resources.Strings.VERIFICATION_VERIFY,
				Resources.Strings.VERIFICATION_PAYROLLDATADICT)
				);
			LogManager.Instance.LogEngine.SaveLog();

			return checker;
		}

        /// <summary>
        /// Unlike the other fix methods, the checker does not build the fixer. An
        /// EmployeeHistoryDataDictFixer is created here for dbEngine, and the gate is
        /// HasProblemsToFix rather than HasDifferences or HasRecordsToFix.
        /// </summary>
        public bool FixEmployeeHistoryDataDict(EmployeeHistoryDataDictChecker checker, DbEngine dbEngine)
        {
			bool success = true;

			LogManager.Instance.LogEngine.WriteRawLine(
				string.Format(
				Resources.Strings.VERIFICATION_LOGSECTION_BEGIN,
				Resources.Strings.VERIFICATION_FIX,
				Resources.Strings.VERIFICATION_PAYROLLDATADICT)
				);
			LogManager.Instance.LogEngine.Indent();

			try
			{
                if (checker.HasProblemsToFix)
				{
                    EmployeeHistoryDataDictFixer historyDataDictFixer = new EmployeeHistoryDataDictFixer(dbEngine);
                    // The fixer receives the checker's findings, and its bool becomes the result.
                    // Any exception in building or running it gives false.
                    success = historyDataDictFixer.FixEmployeeDataDict(checker);
				}
			}
			catch (Exception ex)
			{
				LogManager.Instance.LogEngine.WriteException(ex);
				success = false;
			}

			LogManager.Instance.LogEngine.Unindent();
			LogManager.Instance.LogEngine.WriteRawLine(
				string.Format(
				Resources.Strings.VERIFICATION_LOGSECTION_END,
				Resources.Strings.VERIFICATION_FIX,
				Resources.Strings.VERIFICATION_PAYROLLDATADICT)
				);
			LogManager.Instance.LogEngine.SaveLog();

			return success;
		}

        /// <summary>
        /// Records today's date as the last run in tVerLog. All steps happen in one transaction on
        /// a connection opened here: create the table if it is missing, insert one row, then
        /// commit. Any exception, including the plain one thrown when table creation fails,
        /// discards the transaction and gives false. The finally block closes the connection on
        /// every path, including the early return inside the catch.
        /// </summary>
        public bool MarkTableFixed(DbEngine dbEngine)
        {
            // The object is held as DbTable so DoesTableExist can be called on it. It is cast back
            // to SimplyDbVerLog only to reach TableSchema.
            DbTable tVerLogTable = new SimplyDbVerLog();

            try
            {
                dbEngine.OpenConnection();
                // The transaction starts before the existence check, so the table creation and the
                // insert below are committed or discarded together with the rest of the
                // transaction.
                dbEngine.BeginTransaction();

                if (tVerLogTable.DoesTableExist(dbEngine) == false)
                {
                    // The table is missing, so add it
                    if (dbEngine.CreateTable(((SimplyDbVerLog)tVerLogTable).TableSchema) == false)
                    {
                        // Failed to create the table, so will have to throw exception
                        throw new Exception();
                    }
                }

                // The SQL text comes from the engine's own builder, so quoting and date formatting
                // follow whatever that builder produces for this engine.
                SqlBuilder sqlBuilder = dbEngine.GetSqlBuilder();

                // Builds an insert of one column, dtLastRan, with DateTime.Today. That value is
                // midnight of the current local date, so a run at 15:42 stores the date with a
                // time of 00:00:00.
                string sqlInsertString = sqlBuilder.BuildInsertValuesSqlString(
                    "tVerLog",
                    new string[] { "dtLastRan" },
                    new object[] { DateTime.Today });

                dbEngine.ExecuteCommand(sqlInsertString);
                // Commit comes last, so a failure in any earlier step lands in the catch and is
                // discarded there rather than partly kept.
                dbEngine.CommitTransaction();
            }
            catch (Exception)
            {
                // The transaction is discarded for every exception, including the plain one thrown
                // when CreateTable returns false.
                dbEngine.DiscardTransaction();

                return false;
            }
            finally
            {
                // Runs after both the commit path and the return false in the catch, so the
                // connection opened above is closed on both paths.
                dbEngine.CloseConnection();
            }

            return true;
        }

        /// <summary>
        /// The shared engine. It is assigned only inside the Instance getter, while m_lock is held.
        /// </summary>
        private static VerificationEngine m_instance = null;
        /// <summary>
        /// Static lock object that guards only the creation of m_instance. It is static so it
        /// exists before any engine does.
        /// </summary>
        private static readonly object m_lock = new object();
        /// <summary>
        /// The current progress tracker. The constructor sets it, and TerminateProgressTracker
        /// replaces it after ending the old one.
        /// </summary>
        private ProgressTracker m_progressTracker = null;
    }
}
