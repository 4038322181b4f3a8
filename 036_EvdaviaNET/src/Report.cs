/*
 * Represents one report in the metadata tree, covering two jobs: reading its parameters and
 * launching it. Folder, Repository and Application are found by walking Parent links, and a report
 * sits either under a Folder or directly under a Repository. Parameters climbs to the Application,
 * then reads metadata for the report, or for each subreport of a union report, into Parameter
 * objects that carry lookup details. Run configures an Integrator from the shared
 * GlobalSessionState and either launches by ID or goes through LogRequest, RunReport and
 * InsertRequest, which write a row into the request table and return its ID.
 */
using Evdavia.NET.InternalConnectivity;
using Evdavia.NET.Integration.Interfaces;
using Evdavia.NET.Integration.SDK;
using Evdavia.NET.Interfaces;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using FENVELIN;
using IRepository = Evdavia.NET.Interfaces.IRepository;

namespace Evdavia.NET
{
    /// <summary>
    /// A Report definition. This object will be contained within the folder container if Adform
    /// version is greater than 3.0. Otherwise the report object exists directly under the 
    /// metabase
    /// </summary>
    public class Report : EvdaviaObject, IReport
    {
        #region Fields & Properties


        #region Implementation of IEvdaviaReport

        /// <summary>
        /// Gets the Description of the Report
        /// </summary>
        public string Description { get; set; }

        /// <summary>
        /// Gets the assigned Code of the Report
        /// </summary>
        public string Code { get; set; }

        /// <summary>
        /// Gets the assigned Module Code of the Report
        /// </summary>
        public string MuduleCode { get; set; }

        /// <summary>
        /// Gets the assigned System Code of the Report
        /// </summary>
        public string SystemCode { get; set; }

        /// <summary>
        /// Gets the folder container of the current object. 
        /// </summary>
        public IFolder Folder
        {
            // Only a Folder parent yields a folder. A report held directly by a Repository, or by
            // anything else, has no folder, and Repository then falls back to Parent.
            get
            {
                if (Parent != null)
                {
                    if (Parent is Folder)
                        return (IFolder)Parent;
                    else if (Parent is Repository)
                        return null;
                    else
                        return null;
                }
                else
                {
                    return null; 
                }
            }
        }

        /// <summary>
        /// Gets the application container of the current object. 
        /// </summary>
        public IApplication Application
        {
            // Resolves through Repository, so for a folder report the application is three levels
            // up and otherwise two. A report with no reachable repository has no application.
            get
            {
                if (this.Repository != null)
                {
                    return this.Repository.Application;
                }
                else
                {
                    return null; 
                }
            }
        }

        /// <summary>
        /// Gets the metabase container of the current object. 
        /// </summary>
        public IRepository Repository
        {
            // Prefers the folder's repository. Parent itself is checked only when there is no
            // folder, and any parent other than a Repository gives null.
            get
            {
                if (this.Folder != null)
                {
                    return this.Folder.Repository;
                }
                else if (Parent != null)
                {
                    if (Parent is Repository)
                    {
                        return (IRepository)Parent;
                    }
                    else
                    {
                        return null; 
                    }
                }
                else
                {
                    return null; 
                }
            }
        }

        /// <summary>
        /// Gets the parameters of the current report. 
        /// </summary>
        public ParameterCollection Parameters
        {
            get
            {
                // Searches up to five ancestors for the Application. For a report under a folder,
                // Parent is the Folder, Parent.Parent the Repository and Parent.Parent.Parent the
                // Application, so the third branch matches; a report directly under a repository
                // matches the second. A null link before a match throws NullReferenceException,
                // and if nothing matches, iApplication stays null and reading CorePath throws.
                Application iApplication = null;
                if (Parent is Application)
                {
                    iApplication = (Application)Parent;
                }
                else if (Parent.Parent is Application)
                {
                    iApplication = (Application)Parent.Parent;
                }
                else if (Parent.Parent.Parent is Application)
                {
                    iApplication = (Application)Parent.Parent.Parent;
                }
                else if (Parent.Parent.Parent.Parent is Application)
                {
                    iApplication = (Application)Parent.Parent.Parent.Parent;
                }
                else if (Parent.Parent.Parent.Parent.Parent is Application)
                {
                    iApplication = (Application)Parent.Parent.Parent.Parent.Parent;
                }

                // Every read queries the metadata again, so each call returns new Parameter
                // objects and nothing is cached.
                ParameterCollection coll = GetParameterObjectsViaMetadataDLL(this, iApplication.CorePath);
                return coll;
            }
        }

        #endregion Implementation of IEvdaviaReport

        /// <summary>
        /// Parent is the report itself, as passed by Parameters, and its ID must parse as an Int32
        /// or Int32.Parse throws. CorePath is accepted, but the connection string comes from the
        /// repository location of Parent.
        /// </summary>
        private ParameterCollection GetParameterObjectsViaMetadataDLL(EvdaviaObject Parent, string CorePath)
        {

            ParameterCollection coll = new ParameterCollection();
            Parameter p = null;

            // Get the Connection String for the repository
            string repoFile = RepositoryLocation.GetLocation(Parent);
            string connString = Connectivity.ConnectionString(repoFile);
            Evdavia.NET.Metadata.Metadata Metadata = new Evdavia.NET.Metadata.Metadata(connString, GlobalSessionState.TenantCode);
            Evdavia.NET.Metadata.Report currentReport = Metadata.GetReport(Int32.Parse(Parent.ID)); // If UnionReport this will always be the master

            // Gets a list of subreports to iterate through
            // this list will contain just the report if its a single report
            // if a union report it will contain the masterreport, and any subreports
            List<Evdavia.NET.Metadata.Report> currentReports = new List<Evdavia.NET.Metadata.Report>();

            // A plain report contributes its own parameters. A union report contributes only the
            // entries of SubReports, so each subreport's parameters are added separately and
            // duplicate names are not merged.
            if (currentReport.IsUnionReport == false)
            {
                currentReports.Add(currentReport);
            }
            else
            {
                foreach (Evdavia.NET.Metadata.Report subReport in currentReport.SubReports)
                {
                    currentReports.Add(subReport);
                }
            }

            foreach (Evdavia.NET.Metadata.Report RPT in currentReports)
            {

                foreach (Evdavia.NET.Metadata.ReportParameter p1 in RPT.Parameters)
                {
                    // Value is left unset. Name, ID, type, default and lookup flags come from
                    // metadata, and the parent is the report that was asked, not the subreport the
                    // parameter came from.
                    p = new Parameter();
                    p.Name = p1.Name;
                    p.ID = p1.ID.ToString();
                    p.DataType = (long)p1.FieldADODBDataType;
                    p.DefaultValue = p1.DefaultValue;
                    p.Parent = Parent;
                    p.IsDateLookup = p1.IsDateLookup;
                    p.HasLookup = p1.HasLookup;
                    // Each parameter keeps the data connection string of the report it came from,
                    // so GetLookupData for a subreport's parameter runs its lookup SQL against
                    // that subreport's connection.
                    p.SetLookupInfo(RPT.DataConnectionString, p1.LookupSQL);

                    coll.Add(p);
                }

            }

            return coll;
        }

        /// <summary>
        /// Builds a lighter collection from the report_entity query: column 0 (id) becomes ID and
        /// column 2 (name) becomes Name, matching the SELECT order in GetParametersCommand. No
        /// type, default or lookup data is filled.
        /// </summary>
        private ParameterCollection GetParameterObjects(EvdaviaObject Parent, string CorePath)
        {
            ParameterCollection coll = new ParameterCollection();

            Parameter p = null;
            ArrayList arrList = null;

            arrList = GetParameters(Parent, CorePath);

            foreach (object[] arrFieldData in arrList)
            {
                p = new Parameter();

                p.Name = (string)(arrFieldData[2]);

                p.ID = System.Convert.ToString(arrFieldData[0]);

                p.Parent = Parent;

                coll.Add(p);
            }
            return coll;
        }

        /// <summary>
        /// Any caller that is not a Report gets null without a query being run.
        /// </summary>
        private ArrayList GetParameters(IEvdaviaObject caller, string CorePath)
        {
            string repoFile = RepositoryLocation.GetLocation(caller);
            ArrayList arrList = null;

            CData dd = new CData(Connectivity.ConnectionString(repoFile));

            if (caller is Report)
            {
                arrList = dd.GetDataArrayList(GetParametersCommand(System.Convert.ToInt32(caller.ID)));
            }
            else
            {
                arrList = null;
            }

            return arrList;
        }

        private string GetParametersCommand(int ReportID)
        {
            string strSQLCommand = "";

            // ReportID is an int, so only digits are concatenated. For report 12 the text ends
            // WHERE report_id = 12 AND report_entity_type_id = 4, where 4 is eParameter.
            strSQLCommand = "SELECT id, entity_id, name, sequence_id, operator_id FROM report_entity WHERE report_id = " + ReportID + " AND report_entity_type_id = " + (int)enumRptEntityGroups.eParameter;
            return strSQLCommand;
        }

        #region Public Methods

        /// <summary>
        /// Launches the report.
        /// </summary>
        /// <param name="ParameterValues">Paramaters than the report may take</param>
        /// <returns></returns>
        public int Run(params object[] ParameterValues)
        {
            // Each run uses a new Integrator configured from GlobalSessionState. Tenant, user,
            // culture and session variables set beforehand on Repository or Application are
            // therefore what the launch sees.
            Evdavia.NET.Integration.SDK.Integrator evdaviaIntegration = new Evdavia.NET.Integration.SDK.Integrator();

            // An empty CorePath uses the parameterless loader. A null CorePath throws here on
            // Length.
            if (GlobalSessionState.CorePath.Length == 0)
            {
                evdaviaIntegration.LoadLicenseIntegrationLibrary();
            }
            else
            {
                evdaviaIntegration.LoadLicenseIntegrationLibrary(GlobalSessionState.CorePath);
            }

            evdaviaIntegration.TenantCode = GlobalSessionState.TenantCode;
            evdaviaIntegration.SystemUser.User = GlobalSessionState.SystemUser;
            evdaviaIntegration.LanguageCode = GlobalSessionState.CultureCode;

            if (GlobalSessionState.SessionVariables != null)
            {
                // The dictionary holds one entry per name, so each session variable is sent once,
                // in the dictionary's enumeration order.
                foreach (Evdavia.NET.Integration.Interfaces.SessionVariable sv in GlobalSessionState.SessionVariables.Values)
                {
                    evdaviaIntegration.AddSessionVariable(sv.Name, sv.Value, sv.VisibleAsSystemVariable);
                }
            }

            // Connection details are copied only for a report held directly by a Repository; a
            // report under a Folder leaves the integrator's own details. AutoConnection, as
            // Repository builds it, fills only ConnectionType, so Server, Catalog, User and
            // Password are copied as null unless set on the cached object.
            if (Parent is Repository)
            {
                Repository repo = (Repository)Parent;
                DatabaseConnection dbc = (DatabaseConnection)repo.AutoConnection;

                evdaviaIntegration.DatabaseConnectionDetails.ConnectionType = dbc.ConnectionType;
                evdaviaIntegration.DatabaseConnectionDetails.Server = dbc.Server;
                evdaviaIntegration.DatabaseConnectionDetails.Catalog = dbc.Catalog;
                evdaviaIntegration.DatabaseConnectionDetails.UserName = dbc.User;
                evdaviaIntegration.DatabaseConnectionDetails.Password = dbc.Password;
            }

            // Parameter values reach the engine on a request, logged as LogRequest does (Excel, the default format).
            int iResult = ParameterValues != null && ParameterValues.Length > 0 ? evdaviaIntegration.Launcher.LaunchReportRequest(LogRequest(1, ParameterValues)) : evdaviaIntegration.Launcher.LaunchReport(System.Convert.ToInt64(base.ID));

            // A null or empty ParameterValues takes LaunchReport with the report ID. Otherwise
            // LogRequest first inserts a request row, and its ID is handed to LaunchReportRequest,
            // whose result is returned.
            return iResult;
        }

        /// <summary>
        /// Logs a request for the report to be produced.
        /// </summary>
        /// <param name="OutputFormat">Reference to output file format object.</param>
        /// <param name="ParameterValues">Report parameter values.</param>
        /// <returns>A request identifier</returns>
        public int LogRequest(long OutputFormat, params object[] ParameterValues)
        {
            string strParamCmd = "";

            // Only the first value is used, through ToString: Run("a", "b") stores the parameter
            // string "a". A null first element throws NullReferenceException.
            if (ParameterValues != null && ParameterValues.Length > 0)
            {
                strParamCmd = ParameterValues[0].ToString();
            }
            else
            {
                strParamCmd = "";
            }

            int iReqID = 0;
            Application iApplication = (Application)this.Application;
            Repository iRepository = (Repository)this.Repository;

            try
            {
                string Result = "";
                string strUser = iRepository.User;
                string strPassword = "PSWD";
                int tenantID = 0;

                // Tenant codes are compared case-insensitively through ToUpper. If several match,
                // the last wins, and with no match or no tenants tenantID stays 0. When tenants
                // exist, a null TenantCode throws here.
                if (iRepository.Tenants.Count > 0)
                {
                    foreach (ITenant tnt in iRepository.Tenants)
                    {
                        if (tnt.Code.ToUpper() == (iRepository.TenantCode.ToUpper()))
                        {
                            tenantID = Int32.Parse(((IEvdaviaObject)tnt).ID);
                        }
                    }
                }

                // The base ID is converted to Int64 and then cast to int. The row goes to the
                // database named by Connectivity.SVDConnectionString, not to the metadata
                // connection used for parameters.
                iReqID = RunReport(Evdavia.NET.InternalConnectivity.Connectivity.SVDConnectionString(this), (int)System.Convert.ToInt64(base.ID), strUser, strPassword, (int)OutputFormat, strParamCmd, "", tenantID);

                if (!String.IsNullOrEmpty(Result))
                {
                    throw new Exception(Result);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                iApplication = null;
                iRepository = null;
            }

            return iReqID;
        }

        private int RunReport(string ConnectionString, int iReportID, string strUserName, string strPassword, int iFileFormat, string strParams, string strExternalDataFile, int tenantID)
        {
            
            string strParamCmd = null;
            string strReportName = null;

            strParamCmd = strParams;
            // The name is base.Name plus an underscore and a 21-character timestamp with a 12-hour
            // hh. A name over 28 characters pushes the total past 50, and GetInsertRequestCommand
            // cuts the excess: a 30-character name gives 52 characters and loses the last two
            // millisecond digits.
            strReportName = base.Name + "_" + System.DateTime.Now.ToString("yyyyMMdd_hh_mm_ss_fff");

            // ISO order, which every database reads whatever the language of this machine.
            string strNow = System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
            // TimeLogged and StartTime receive the same string.
            return InsertRequest(ConnectionString, iReportID, strReportName, strNow, strNow, strUserName, strPassword, iFileFormat, strParamCmd, strExternalDataFile, tenantID);
        }

        #endregion Public Methods

        #region Private Functions

        /// <summary>
        /// Makes two round trips on one CData. The insert runs through ExecuteScalar with its
        /// result ignored, then SELECT MAX(ID) from Request supplies the returned ID, so the value
        /// is the highest ID present when the second query runs.
        /// </summary>
        private int InsertRequest(string ConnectionString, int iReportID, string strReportName, string strTimeLogged, string strStartTime, string strUser, string strPassword, int iFileFormat, string strParamCmd, string strExternalDataFile, int tenantID)
        {
            int iRequestID = 0;

            CData cData = null;

            try
            {
                cData = new CData(ConnectionString);

                string cmdInsert = GetInsertRequestCommand(iReportID, strReportName, strTimeLogged, strStartTime, strUser, strPassword, iFileFormat, strParamCmd, strExternalDataFile, tenantID);

                cData.ExecuteScalar(cmdInsert);

                string cmdMaxID = GetMaxRequestIdCommand();
                iRequestID = GetFirstValue(cData.GetDataReader(cmdMaxID));
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                cData = null;
            }

            return iRequestID;
        }

        private int GetFirstValue(IDataReader iReader)
        {
            int result = 0;

            // Keeps the last row read. For the single-row MAX query that is the only row, and with
            // no rows the result stays 0.
            while (iReader.Read())
            {
                result = iReader.GetInt32(0);
            }

            return result;
        }

        private string GetInsertRequestCommand(int iReportID, string strReportName, string strTimeLogged, string strStartTime, string strUser, string strPassword, int iFileFormat, string strParamCmd, string strExternalDataFile, int tenantID)
        {
            string cmdInsert = "";

            // The cap applies before quoting, so a doubled quote can make the quoted text longer
            // than 50 characters.
            if (strReportName.Length > 50)
            {
                strReportName = strReportName.Substring(0, 50);
            }

            // Every string value goes through SqlQuote and sits inside single quotes, while the
            // three ints are concatenated bare. In the column list ParameterString precedes
            // FileFormat, unlike the argument order.
            cmdInsert = "Insert into request (name, ReportID, TimeLogged, StartTime, UserName, UserPassword, ParameterString, FileFormat, ExternalDataFile, tenant_id) Values('" + SqlQuote(strReportName) + "'," + iReportID + ",'" + SqlQuote(strTimeLogged) + "','" + SqlQuote(strStartTime) + "','" + SqlQuote(strUser) + "','" + SqlQuote(strPassword) + "','" + SqlQuote(strParamCmd) + "'," + iFileFormat + ",'" + SqlQuote(strExternalDataFile) + "', " + tenantID.ToString() + ")";

            return cmdInsert;
        }

        private string SqlQuote(string value)
        {
            // A null value returns null, and string concatenation treats null as empty, so the
            // column receives ''. Otherwise each single quote is doubled, so it's becomes it''s.
            if (value == null)
            {
                return null;
            }

            return value.Replace("'", "''");
        }

        private string GetMaxRequestIdCommand()
        {
            return "Select MAX(ID) from Request";
        }

        #endregion Private Functions

        #region Helper Functions

        /// <summary>
        /// Reaches the Application by fixed depth: three levels up from a Folder parent, two from a
        /// Repository parent. Any other or missing parent gives an empty path, and the cast throws
        /// InvalidCastException if the ancestor at that depth is not an Application.
        /// </summary>
        private string GetCorePath()
        {
            if (Parent != null)
            {
                if (Parent is Folder)
                {
                    return ((Application)Parent.Parent.Parent).CorePath;
                }
                else if (Parent is Repository)
                {
                    return ((Application)Parent.Parent).CorePath;
                }
                else
                {
                    return "";
                }
            }
            else
            {
                return "";
            }
        }
        #endregion Helper Functions

        #endregion Fields & Properties

        /// <summary>
        /// The integer values match report_entity_type_id in report_entity, and
        /// GetParametersCommand filters on eParameter, which is 4.
        /// </summary>
        public enum enumRptEntityGroups : int
        {
            eNone = 0,
            eSourceContainer = 1,
            eDisplay = 2,
            eFilter = 3,
            eParameter = 4,
            eSort = 5,
            eOutputTo = 6,
            eAggFilter = 7,
            eAggParameter = 8,
            eUnionChildReport = 9,
        }

    }
}
