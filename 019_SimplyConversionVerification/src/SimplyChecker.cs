using System.Linq;
using LorriTo.Globals;
using Simply.Conversion.Verification.Resources;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Abstract class of the Simply Checker
    /// </summary>
    abstract class SimplyChecker
    {

        // indicate if the problems are fixed
        private bool m_hasFixedProblems;

        /// <summary>
        /// Constructor
        /// </summary>
        public SimplyChecker()
        {
            m_hasFixedProblems = false;
        }

        ///<summary>
        ///Checker Name
        ///</summary>
        public abstract string CheckerName { get; }

        /// <summary>
        /// Check if the table has problems to fix
        /// </summary>
        public abstract bool HasProblemsToFix { get; }

        ///<summary>
        ///Check if this checker is valid for the given engine
        ///</summary>
        public abstract bool IsValidForEngine(DbEngine dbEngine);

        ///<summary>
        ///Check if the given table has any fixed problems
        ///</summary>
        public bool HasFixedProblems
        {
            get
            {
                // if there are no problems to fix, return true since it's fixed, which is automatically fixed
                return (!HasProblemsToFix || m_hasFixedProblems);

            }
            set
            {
                m_hasFixedProblems = value;
            }
        }

        public virtual bool HasThirdPartyProblems
        {
            get 
            { 
                return false; 
            }
        }
        
    }

    /// <summary>
    /// Simply database checker
    /// </summary>
    class SimplyDbChecker : SimplyChecker
    {
        // indicate if the datbase is corrupted
        private bool m_isDbCorrupted;
        // indicate if datbase has orphaned tables
        private bool m_removedOrphanedFile;

        ///<summary>
        ///Simply Database Checker
        ///</summary>
        public SimplyDbChecker() : base()
        {
            m_isDbCorrupted = false;
        }

        /// <summary>
        /// Checker Name
        /// </summary>
        public override string CheckerName
        {
            get { return (""); }
        }

        /// <summary>
        /// Has Problems to Fix
        /// </summary>
        public override bool HasProblemsToFix
        {
            get { return (m_isDbCorrupted); }
        }

        /// <summary>
        /// Removed orphaned tables
        /// </summary>
        public bool RemovedOrphanedFile
        {
            get { return (m_removedOrphanedFile); }
        }

        /// <summary>
        /// Check if this checker is valid for the given engine
        /// </summary>
        public override bool IsValidForEngine(DbEngine dbEngine)
        {
            return (true);
        }

        /// <summary>
        ///  Load Current Database Schema XML
        /// </summary>
        /// <param name="dbEngine">Engine</param>
        /// <param name="nonSilentMode">Non Silent Mode</param>
        /// <returns>Xml from Database</returns>
        public SimplySchemaXml LoadSchema(DbEngine dbEngine, bool nonSilentMode)
        {
            SimplySchemaXml schemaXml = null;

            // load the schices from the current datbase
            try
            {
                schemaXml = new SimplySchemaXml();
                schemaXml.LoadSchemaXml(dbEngine);
            }
            catch (System.Exception ex)
            {
                LogManager.Instance.LogEngine.WriteException(ex);
                schemaXml = null;
            }

            // check if the database has any problems
            if (schemaXml == null)
            {
                m_isDbCorrupted = true;

                if (!nonSilentMode || System.Windows.Forms.MessageBox.Show(Strings.PROMPT_REPAIR_DB.ReplaceSimplyTags(), Strings.ERROR_TITLE.ReplaceSimplyTags(), System.Windows.Forms.MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.Yes)
                {
                    if (dbEngine.RepairDb())
                    {
                        if (dbEngine is MySqlDbEngine)
                        {
                            m_removedOrphanedFile = (dbEngine as MySqlDbEngine).RemovedOrphanedFile;
                        }
                        try
                        {
                            schemaXml = new SimplySchemaXml();
                            schemaXml.LoadSchemaXml(dbEngine);
                        }
                        catch (System.Exception ex)
                        {
                            LogManager.Instance.LogEngine.WriteException(ex);
                            schemaXml = null;
                        }
                        HasFixedProblems = true;
                    }
                }
            }

            return schemaXml;
        }

    }    

}
