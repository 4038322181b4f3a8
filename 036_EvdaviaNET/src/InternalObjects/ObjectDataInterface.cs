/*
 * Reads reports, tenants and the security settings from the repository. Each query method resolves
 * the repository path through RepositoryLocation.GetLocation, opens a CData on
 * Connectivity.ConnectionString and runs SQL against it. GetReportObjects takes the rows from
 * GetReports, which limits them by folder and by the tenant found through GetTenantID, and keeps
 * only those that pass the caller's flags. Values placed inside quoted SQL literals go through
 * EscapeSqlLiteral first.
 */
namespace Evdavia.NET.InternalObjects
{
    using global::System;
    using global::System.Text;
    using global::System.IO;
    using global::System.Data;
    using global::System.Diagnostics;
    using global::System.Collections;
    using global::System.Collections.Generic;

    using global::Evdavia.NET.Interfaces;
    using global::Evdavia.NET.Types;
    using global::Evdavia.NET.InternalConnectivity;
    using global::Evdavia.NET.Metabase;

    using global::FENVELIN;

    using global::GARMEFEN;

    /// <summary>
    /// Interfaces to the data environment for object information
    /// </summary>
    internal static class ObjectDataInterface
    {
        /// <summary>
        /// Values of the report type column, position 33 of each report row; only the cube and ETL
        /// members are used, for filtering.
        /// </summary>
        private enum enumReportTypes
        {
            eNormalReport = 0//'NORMALREPORT
            , eConsolidationReport = -1//'CONSOLIDATIONREPORT

            , eSubQueryReport = 2 //'SUBQUERYREPORT
            , eUnionReport = 3 //'UNIONREPORT
            , eCubeReport = 4 //'CUBEREPORT
            , eCubeDef = 5 //'CUBEDEF

            , eExcelLinkReport = 6 //'EXCELLINKREPORT

            , eETLDataPump = 7
            , eETLScript = 8
            , eETLDBCloner = 9
            , eETLPackage = 10
        }

        /// <summary>
        /// Doubles single quotes so a value can be placed inside a quoted SQL literal
        /// </summary>
        private static string EscapeSqlLiteral(string value)
        {
            // Example: O'Brien becomes O''Brien; null is passed through as null.
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Retrieves tenant information , given he database engine type
        /// </summary>
        internal static long GetTenantID(IEvdaviaObject caller)
        {
            // GetLongScalarValue returns 0 when the scalar comes back null, so a tenant code with
            // no match yields 0.
            return Connectivity.GetLongScalarValue(string.Format("SELECT id FROM tenant WHERE code = '{0}';", EscapeSqlLiteral(GlobalSessionState.TenantCode)), caller);
        }

        /// <summary>
        /// this function returns a data array list of all reports in the repository
        /// <param name="caller">Caller</param>
        /// </summary>
        internal static ArrayList GetReports(IEvdaviaObject caller, string CorePath)
        {
            string sRepository = RepositoryLocation.GetLocation(caller);
            long TenantID = 0;
            // With no tenant code, TenantID stays 0 and is passed to SQL.DetailedReportList as is.
            if (GlobalSessionState.TenantCode.Length > 0)
            {
                TenantID = GetTenantID(caller);
            }
            ArrayList Reports = null;
            CData Data = new CData(Connectivity.ConnectionString(sRepository));
            long FolderID = 0;
            // Only a Folder caller limits the list to one folder; any other caller passes 0. A
            // non-numeric folder ID makes Convert.ToInt64 throw FormatException.
            if (caller is Folder)
            {
                FolderID = Convert.ToInt64(caller.ID);
            }

            Reports = Data.GetDataArrayList(SQL.DetailedReportList(FolderID, TenantID));

            return Reports;
        }

        /// <summary>
        /// this function returns a collection of report objects of all reports in the repository
        /// </summary>
        internal static ReportCollection GetReportObjects(
            EvdaviaObject Parent
            , bool PublishedOnly
            , bool CubeReports
            , bool ETLReports
            , bool ReportsAvailableViaSDKOnly)
        {
            ReportCollection Reports = new ReportCollection();
            Report TempReport = null;
            ArrayList DataReports = GetReports(Parent, GlobalSessionState.CorePath);

            bool validreport=false;

            bool Published =false;
            bool Available = false;
            bool IsCube=false;
            bool IsETL=false;
            bool IsDefault=false;
            int TempValue=0;

            // Rows are object arrays read by column position, so the indexes below must match the
            // column order produced by SQL.DetailedReportList.
            foreach (object[] item in DataReports)
            {
                // DBNull becomes 0; otherwise the (int) cast unboxes, so the column must come back
                // as Int32, or an InvalidCastException is thrown.
                TempValue=(int)(item[3] is DBNull ? 0 : item[3]);
                // The sense is inverted: a 0 in column 3 means published, and so does a null.
                Published = TempValue == 0;

                TempValue=(int)(item[39] is DBNull ? 0 : item[39]);
                Available = TempValue != 0;

                TempValue=(int)(item[33] is DBNull ? 0 : item[33]);
                // Types 4 and 5 count as cube reports; 7 to 10 count as ETL.
                IsCube= (TempValue == Convert.ToInt32(enumReportTypes.eCubeReport) ||
                         TempValue == Convert.ToInt32(enumReportTypes.eCubeDef));

                IsETL=(TempValue == Convert.ToInt32(enumReportTypes.eETLDataPump) ||
                        TempValue == Convert.ToInt32(enumReportTypes.eETLDBCloner) ||
                        TempValue == Convert.ToInt32(enumReportTypes.eETLPackage) ||
                        TempValue == Convert.ToInt32(enumReportTypes.eETLScript));
                // Each flag can only exclude rows. Example: with PublishedOnly true, an
                // unpublished row is dropped; a cube row is dropped unless CubeReports is true; a
                // row that is neither cube nor ETL passes whatever CubeReports and ETLReports are
                // set to.
                validreport=(Published || ! PublishedOnly) &&
                            (Available  || ! ReportsAvailableViaSDKOnly) &&
                            ((CubeReports && IsCube) || ! IsCube) &&
                            ((ETLReports && IsETL) || !IsETL);
                if (validreport)
                {
                    TempReport = new Report();
                    TempReport.ID = Convert.ToString(item[0]);
                    // Name and description are cast without a DBNull check, so a null in column 1
                    // or 2 throws; columns 36 to 38 fall back to "".
                    TempReport.Name = (string)item[1];
                    TempReport.Description = (string)item[2];
                    TempReport.Parent = (IEvdaviaObject)Parent;
                    TempReport.MuduleCode = (string)(item[36] is DBNull ? "" : item[36]);
                    TempReport.SystemCode = (string)(item[37] is DBNull ? "" : item[37]);
                    TempReport.Code = (string)(item[38] is DBNull ? "" : item[38]);

                    Reports.Add(TempReport);
                }

            }

            return Reports;
        }

        /// <summary>
        /// this function returns a collection of tenant objects of all reports in the repository
        /// </summary>
        internal static TenantCollection GetTenants(IEvdaviaObject caller)
        {
            TenantCollection Tenants = new TenantCollection();

            Tenant TempTenant = null;
            TenantDBConnection TempConnection = null;

            string sRepository = RepositoryLocation.GetLocation(caller);
            CData Data = new CData(Connectivity.ConnectionString(sRepository));
            DataTable TenantList = Data.GetDataTable(SQL.GetTenants());
            DataTable TenantDBDetails;

            foreach (DataRow row in TenantList.Rows)
            {
                TempTenant = new Tenant(true);
                TempTenant.ID = row["id"].ToString();
                TempTenant.Name = row["name"].ToString();
                TempTenant.Code = row["code"].ToString();
                TempTenant.Parent = caller;
                TempTenant.DBConnection = null;

                // Runs one more query per tenant, using the ID parsed back from its string form.
                TenantDBDetails = Data.GetDataTable(SQL.GetTenantDBConnectionDetails(int.Parse(TempTenant.ID)));

                // Only the first detail row is used; with no rows the tenant keeps a null
                // DBConnection.
                if (TenantDBDetails.Rows.Count > 0)
                {
                    TempConnection = new TenantDBConnection();
                    DataRow ConnDetailRow = TenantDBDetails.Rows[0];
                    // conn_type_id is unboxed straight into the enum, so the column type must
                    // match the enum's underlying type.
                    TempConnection.DBConnType = (eConnectionTypes)ConnDetailRow["conn_type_id"];
                    TempConnection.DBServer = ConnDetailRow["db_server"] is System.DBNull ? "" : ConnDetailRow["db_server"].ToString();
                    TempConnection.DBCatalog = ConnDetailRow["db_catalog"] is System.DBNull ? "" : ConnDetailRow["db_catalog"].ToString();
                    TempConnection.DBUser = ConnDetailRow["db_uid"] is System.DBNull ? "" : ConnDetailRow["db_uid"].ToString();
                    // The stored value is copied as it was read; nothing here decrypts it.
                    TempConnection.DBPasswordEncrypted = ConnDetailRow["db_pswd"] is System.DBNull ? "" : ConnDetailRow["db_pswd"].ToString();
                    TempTenant.DBConnection = TempConnection;
                }
                Tenants.Add(TempTenant);
            }
            return Tenants;
        }

        /// <summary>
        /// returns whether or not log on is required in this server
        /// </summary>
        internal static bool GetIsSecurityOn(IEvdaviaObject caller)
        {
            string sSQL;
            string sRepository;
            object objIsSecurityOn = null;

            sRepository = RepositoryLocation.GetLocation(caller);
            CData Data = new CData(Connectivity.ConnectionString(sRepository));

            // The first row is the one read; TOP 1 is not known to every database.
            sSQL = "SELECT security_on FROM master";

            // ExecuteScalar reads the first column of the first row of master; a null result gives
            // false.
            objIsSecurityOn = Data.ExecuteScalar(sSQL);
            if (objIsSecurityOn != null)
            {
                if (Convert.ToBoolean(objIsSecurityOn))
                    return true;
            }
            return false;
        }

        /// <summary>
        /// determines if the given user is authenticated on initial log on
        /// when security mode is enabled
        /// </summary>
        internal static bool IsUserAuthenticated(IEvdaviaObject caller, string TenantCode, string Username, string Password, ref string ReturnMessage)
        {
            bool v_IsAuthenticated = false;

            string sSQL;

            //---------------------------------------------------
            //--get accessors for input tenant
            //---------------------------------------------------
            sSQL = "SELECT accesor.id, accesor.name, accesor.pswd, accesor.type_id FROM (accesor "
                   + "INNER JOIN tenant_accesors ON accesor.id = tenant_accesors.accesor_id) INNER JOIN tenant ON tenant_accesors.tenant_id = tenant.id "
                   + "WHERE (((tenant.name)='" + EscapeSqlLiteral(TenantCode) + "')) ORDER BY accesor.name";

            // The TenantCode argument is compared against tenant.name, not tenant.code.
            string sRepository = RepositoryLocation.GetLocation(caller);
            CData Data = new CData(Connectivity.ConnectionString(sRepository));
            IDataReader rs = Data.GetDataReader(sSQL);
            bool v_UserNameIsValid = false;
            while (rs.Read())
            {
                object objId = rs.GetValue(0)
                                , objName = rs.GetValue(1)
                                , objPassword = rs.GetValue(2);

                // The string == comparison is exact and case-sensitive; a DBNull name or password
                // makes the cast throw.
                if ((string)objName == Username)
                {
                    v_UserNameIsValid = true;
                    // The loop stops at the first matching name and password. ReturnMessage is
                    // only written on failure, so after success it keeps its incoming value,
                    // unless an earlier row with the same name held another password.
                    if ((string)objPassword == Password)
                    {
                        v_IsAuthenticated = true;
                        break;
                    }
                    else
                    {
                        ReturnMessage = "Password Incorrect";
                    }
                }
            }

            // Example: with no row named Username the message becomes "Username Does Not Exist";
            // with a matching name but a wrong password it stays "Password Incorrect".
            if (!v_UserNameIsValid) ReturnMessage = "Username Does Not Exist";
            return v_IsAuthenticated;
        }
    }
}
