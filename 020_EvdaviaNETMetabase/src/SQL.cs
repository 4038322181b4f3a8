using System;

namespace Evdavia.NET.Metabase
{
	public abstract class SQL
	{
		protected SQL()
		{
		}

		/// <summary>
		/// Returns a SQL string that will retrieve a list of reports based on the folder Id passed.
		/// </summary>
		/// <param name="FolderId">The folder Id to match reports against</param>
		/// <param name="TenantId">OPTIONAL - Used with MultiTenant apps - So that only reports for a given tenant are returned.</param>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string DetailedReportList(long FolderId, long TenantId)
		{
			// check optional params
			string Query			="";
			string WhereClause		="";
			string SqlText			="";
			string myCrLf			=Environment.NewLine;
			bool   hacTenant		=false; // ! IMPORTANT !

			hacTenant = TenantId > 0;

			Query =
				"SELECT " + myCrLf +
				"rp.ID, " + myCrLf +
				"rp.name, " + myCrLf +
				"rp.Description, " + myCrLf +
				"rp.published, " + myCrLf +
				"rp.output_template, " + myCrLf +
				"rp.distinct_rows, " + myCrLf +
				"rp.auto_format_sheet_1, " + myCrLf +
				"rp.params_to_sheet_2, " + myCrLf +
				"rp.hide_sheet_1, " + myCrLf +
				"rp.protect_book, " + myCrLf +
				"rp.retain_run_instances, " + myCrLf +
				"rp.instance_audit, " + myCrLf +
				"rp.locked, " + myCrLf +
				"rp.add_dt_stamp, " + myCrLf +
				"rp.mod_dt_stamp " + myCrLf ;
			Query = Query + ", " + myCrLf +
				"rp.cube_file "; 
			Query = Query + ", " + myCrLf +
				"rp.last_refresh_dt_stamp "; 
			Query = Query + ", " + myCrLf +
				"rp.locked_pswd "; 
			Query = Query + ", " + myCrLf +
				"rp.top_rows "; 
			Query = Query + ", " + myCrLf +
				"rp.pump_targ_conn_name "; 
			Query = Query + ", " + myCrLf +
				"rp.pump_targ_sql "; 
			Query = Query + ", " + myCrLf +
				"rp.pump_targ_truncate_first "; 
			Query = Query + ", " + myCrLf +
				"rp.pump_targ_object_check_exist "; 
			Query = Query + ", " + myCrLf +
				"rp.pump_targ_ddl_create "; 
			Query = Query + ", " + myCrLf +
				"rp.pump_post_scripts ";
			Query = Query + ", " + myCrLf +
				"rp.pump_target_action ";
			Query = Query + ", " + myCrLf +
				"rp.pump_key_fields ";
			Query = Query + ", " + myCrLf +
				"rp.functional_guid ";
			Query = Query + ", " + myCrLf +
				"rp.render_method "; 
			Query = Query + ", " + myCrLf +
				"rp.unlock_report_on_copy ";
			Query = Query + ", " + myCrLf +
				"rp.post_macros ";
			Query = Query + ", " + myCrLf +
				"rp.output_to ";
			Query = Query + ", " + myCrLf +
				"rp.close_on_completion ";
			Query = Query + ", " + myCrLf +
				"rp.consolidator ";
			Query = Query + ", " + myCrLf +
				"rp.run_addins ";
			Query = Query + ", " + myCrLf +
				"rp.BOOK_PSWD ";
			Query = Query + ", " + myCrLf +
				"rp.sys_module ";
			Query = Query + ", " + myCrLf +
				"rp.system_code ";
			Query = Query + ", " + myCrLf +
				"rp.report_code ";
			Query = Query + ", " + myCrLf +
				"rp.show_in_pastel ";
			
			Query = Query + ", " + myCrLf +
				"rp.access_level ";
			Query = Query + ", " + myCrLf +
				"rp.udf_int_1 ";
			Query = Query + ", " + myCrLf +
				"rp.udf_int_2 ";
			Query = Query + ", " + myCrLf +
				"rp.udf_int_3 ";
			Query = Query + ", " + myCrLf +
				"rp.udf_chr_1 ";
			Query = Query + ", " + myCrLf +
				"rp.udf_chr_2 ";
			Query = Query + ", " + myCrLf +
				"rp.udf_chr_3 ";
			Query = Query + ", " + myCrLf +
				"rp.extra_1 ";
			
			//... also need group id
			Query = Query + ", " + myCrLf +
				"gd.id AS gd_id, " + myCrLf +
				"gd.group_id AS gd_group_id, " + myCrLf +
				"gd.member_id AS gd_member_id, " + myCrLf +
				"gd.member_type AS gd_member_type, " + myCrLf +
				"gd.add_dt_stamp AS gd_add_dt_stamp, " + myCrLf +
				"gd.mod_dt_stamp AS gd_mod_dt_stamp " + myCrLf;

			SqlText = " report rp" + myCrLf;
			SqlText = "(" + SqlText + "INNER JOIN group_detail gd " + myCrLf +
						"ON rp.id = gd.member_id )" + myCrLf;
			// hack
			if (hacTenant) 
				// join tenant report access
				SqlText = "(" + SqlText + "LEFT JOIN vw_tenant_report_acc ta ON rp.id = ta.object_id)" + myCrLf;

			//check for optional params
			if (FolderId > 0) 
			{
				WhereClause = " gd.group_id = {0}" ;
				WhereClause = string.Format(WhereClause, Convert.ToString(FolderId));
			}
			// hack
			if (hacTenant) 
			{
				// restrict to the tenant's reports and reports without a tenant
				WhereClause = WhereClause  + (WhereClause.Length == 0? "" : " AND ") + "((tenant_id = " + TenantId + ") OR ( tenant_id IS NULL))";
			}

			// prepare the sql string to run against passed in connection
			SqlText = Query + " FROM " + SqlText;
			// add the where clause
			if (WhereClause.Length > 0) SqlText = SqlText + " WHERE " + WhereClause + myCrLf;
			// order it by report name and id to get predictable test harness results
			SqlText = SqlText + "ORDER BY rp.name, rp.id" + myCrLf;
			// terminate the statement
			SqlText = SqlText + ";" + myCrLf;

			return SqlText;
		}


		/// <summary>
		/// Returns a SQL string that will retrieve a list of reports.
		/// </summary>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string DetailedReportList()
		{
			return DetailedReportList(-1, -1);
		}

		
		/// <summary>
		/// Returns a SQL string that will retrieve a list of reports based on the folder Id passed.
		/// </summary>
		/// <param name="FolderID">The folder Id</param>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string SimpleReportList(long FolderID)
		{
			return DetailedReportList(FolderID, -1);
		}


		/// <summary>
		/// Returns a SQL string that will retrieve a all reports.
		/// </summary>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string SimpleReportList()
		{
			return DetailedReportList();
		}

		/// <summary>
		/// Returns a SQL string that will retrieve a list of requests based on the request Id passed.
		/// </summary>
		/// <param name="Id">The request Id to match requests against</param>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string ReportRequest(long Id)
		{
			return ReportRequest(Id, "*", "id", -1, null, null);
		}

		/// <summary>
		/// Returns a SQL string that will retrieve a list of requests based on the request Id passed.
		/// </summary>
		/// <param name="Id">The request Id to match reports against</param>
		/// <param name="fieldList">The fields to return, default is '*'</param>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string ReportRequest(long Id, string fieldList, string orderBy, int status, string user, string processServer)
		{
			string SqlText;
			string whereClause="";
			string myCrLf = Environment.NewLine;

			if (fieldList == null)
			{
				fieldList = "id, name, ReportID, TimeLogged, StartTime, UserName, UserPassword, ParameterString, Status, CompletionTime, ExecutionStatus, ErrDescription, ErrNumber, InstanceID, OutputFile, ProcessServer, ProcessID, ExcelProcessID, RequestTerminate, FileFormat, SysApp, SysUser, SysMachine, DeliveryMethod, ScheduledFor, ExternalDataFile, tenant_id, shell_extra, repos_code";
			}

			//Build the query string
			SqlText = "SELECT " + fieldList + " " + myCrLf + "FROM request "; 
			
			//Build the where caluse
			//1. Check for optional Id parameter
			if (Id != -1) 
			{
				whereClause = whereClause + "WHERE id = " + Id.ToString() + myCrLf;
			}

			//2. Check for status parameter
			if (status>= 0)
			{
				if (whereClause.Length>0)
				{
					whereClause +=" AND "; 
				}
				else
				{
					whereClause = " WHERE ";
				}
				whereClause = whereClause + " status = " + status.ToString() + myCrLf;
			}


			//3. Check for optional user parameter
			if (user != null && user != "") 
			{
				whereClause += (whereClause.Length>0? " AND " :"WHERE");
				whereClause = whereClause + " UserName = '" + user.ToString().Replace("'", "''") + "'" + myCrLf;
			}

			//4. Check for optional processServer parameter
			if (processServer != null && processServer != "") 
			{
				whereClause += (whereClause.Length>0? " AND " :"WHERE");
				whereClause = whereClause + " ProcessServer = '" + processServer.Replace("'", "''") + "'" + myCrLf;
			}

			//Build the order part of the statement
			if (orderBy == null || orderBy == "")
			{
				orderBy = "";
			}
			else
			{
				orderBy = myCrLf + "ORDER BY " + orderBy;
			}

			//Bring all the parts together
			SqlText = SqlText + whereClause + orderBy;


			//return the constructed sql statement
			return SqlText;

		}

		/// <summary>
		/// Returns a SQL string that will retrieve a count of requests based on the request Id passed.
		/// </summary>
		/// <param name="Id">The request Id to match requests against</param>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string ReportRequestCount(long Id)
		{
			return ReportRequest(Id, "COUNT(*)", null, -1, null, null);
		}

		/// <summary>
		/// Returns a SQL string that will retrieve a list of requests in the request table.
		/// </summary>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string SimpleRequestList()
		{
			return ReportRequest(-1);
		}
		
		/// <summary>
		/// Returns a SQL string that will retrieve a list of pending requests from the request table
		/// </summary>
		/// <returns>A SQL string to run against a database connection</returns>
		public static string PendingRequestList()
		{
			return ReportRequest(-1, null, "id", 0, null, null);
		}
		
		/// <summary>
		/// Returns a SQL string that will retrieve a count of the current number of rows in the request table.
		/// </summary>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string RequestTableRowCount()
		{
			return "select count(*) from request";
		}


		/// <summary>
		/// Returns a SQL string that will retrieve a count of the current number of rows in the request archive table.
		/// </summary>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string RequestArchiveTableRowCount()
		{
			return "select count(*) from request_archive";
		}


		/// <summary>
		/// Deletes rows from the given request table where a corresponding row exists in the request archive table  (with the same request unique Id).
		/// </summary>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string DeleteRequestTableWhereIDInArchiveTable()
		{
			return "delete from request WHERE id IN (select id from request_archive)";
		}

		/// <summary>
		/// Returns a SQL string that will move Top n request rows from the request table to the corresponding request archive table.
		/// </summary>
		/// <param name="TOPN">The number of request rows to move</param>
		/// <param name="status">The status of the rows to move  - use array of 1 val for single status</param>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string MoveTOPNRequestsToArchive(int TOPN, int[] status)
		{
			string statusStr = "";
			foreach (int item in status)
			{
				if (statusStr!="") {statusStr+=", ";}
				statusStr += item.ToString();
			}
			return "insert into request_archive select * from request where status IN (" + statusStr + ") ORDER BY id LIMIT " + TOPN.ToString();
		}
		/// <summary>
		/// Returns a SQL string that will remove Top n request rows from the request archive table.
		/// </summary>
		/// <param name="TOPN">The number of request rows to remove</param>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string DeleteTOPNArchivedRequests(int TOPN)
		{
			return "Delete from request_archive order by id LIMIT " + TOPN.ToString();
		}


		/// <summary>
		/// Returns a SQL string that will copy all requests started before a date into the request archive table.
		/// </summary>
		/// <param name="date">The date; requests started before it are copied.</param>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string MoveRequestsOlderThanToArchive(System.DateTime date)
		{
			string mydate ="" ;
			// Format the date as yyyy-MM-dd with 24 hour notation for the time portion
			// ie: 2006-01-20 16:00:00
			mydate = "'" + date.ToString("yyyy-MM-dd HH:mm:ss") + "'";
			return "insert into request_archive select * from request WHERE (starttime < " + mydate + ")";
		}

		
		/// <summary>
		/// Returns a SQL string that will delete all requests in the request table older than a date
		/// </summary>
		/// <param name="date">The date anything less than this to delete</param>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string DeleteRequestsOlderThan(System.DateTime date)
		{
			string mydate;
			mydate = "'" + date.ToString("yyyy-MM-dd HH:mm:ss") + "'";
			return "delete from request WHERE StartTime < " + mydate;
		}

		/// <summary>
		/// Returns a SQL string that will delete all requests in the request archive table older than a date
		/// </summary>
		/// <param name="date">The date anything less than this to delete</param>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string DeleteArchivedRequestsOlderThan(System.DateTime date)
		{
			string mydate;
			mydate = "'" + date.ToString("yyyy-MM-dd HH:mm:ss") + "'";
			return "delete from request_archive WHERE StartTime < " + mydate;
		}
		
		/// <summary>
		/// Returns a SQL string that will return all requests that are considered to be hanging (exceeded the hangDateCompare timeout limit) running
		/// or requests that are flagged for termination.
		/// </summary>
		/// <param name="runningStatus">The running request status code.</param>
		/// <param name="hangDateCompare">The date to use as a compare to determine if the request is hanging. If the request start date is older than this then its hanging.</param>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string HangingOrTerminationRequestedRequests(int runningStatus, System.DateTime hangDateCompare)
		{
			string mydate; // we need to format because we can't use parameterization
			// Format the date as yyyy-MM-dd with 24 hour notation for the time portion
			// ie: 2006-01-20 16:00:00
			mydate = "'" + hangDateCompare.ToString("yyyy-MM-dd HH:mm:ss") + "'";
			return "select * from request WHERE ((status = " + runningStatus.ToString() + " and StartTime < " + mydate + ") or (RequestTerminate = -1 and status = " + runningStatus.ToString() + ")) and ProcessServer = '" + Environment.MachineName + "'";
		}
		
		/// <summary>
		/// Returns a SQL string that will terminate any requests that are "shelled". This is used for shelled requests that lose their host process.
		/// </summary>
		/// <param name="shelledStatus">A shelled request status code.</param>
		/// <param name="terminatedStatus">A terminated request status code.</param>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string KillHangingShelledRequests(int shelledStatus, int terminatedStatus)
		{
			return "UPDATE request SET status = " + 
				terminatedStatus.ToString() + ", " + 
				"ErrDescription = CONCAT_WS('', ErrDescription, 'Request terminated by service startup " + 
				"process - shelled request disconnected') " + 
				"WHERE status =" + 
				shelledStatus.ToString() + " " + 
				"AND ProcessServer = '" + Environment.MachineName + "'";
		}

		/// <summary>
		/// Returns a SQL string that will change the status of a request to the given status.
		/// </summary>
		/// <param name="requestID">The Id of the request we want to change the status for.</param>
		///	<param name="newStatus">The new request status.</param>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string ChangeRequestStatus(int requestID, int newStatus)
		{
			return "UPDATE request SET status = " + newStatus.ToString() + " WHERE id =" + requestID.ToString();
		}


		/// <summary>
		/// Returns a SQL string that will terminate (mark as desiring of termination) the current request.
		/// Used from the nonde running the request but needing to stop it.
		/// </summary>
		/// <param name="requestID">The Id of the request whose status is to be changed.</param>
		/// <param name="terminateStatus">The new request status.</param>
		/// <param name="errorDescription">The error description to store with the request.</param>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string TerminateRequest(int requestID, int terminateStatus, string errorDescription)
		{
			return "UPDATE request SET status = " + terminateStatus.ToString() + ", ErrDescription = '" + errorDescription.Replace("'", "''") + "' WHERE id = " + requestID.ToString();
		}



		// tenant stuff

		/// <summary>
		/// Returns a SQL string that will retrieve all tenant rows
		/// </summary>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string GetTenants()
		{
			return "select * from tenant";
		}

		/// <summary>
		/// Returns a SQL string that will retrieve tenant database details
		/// </summary>
		/// <param name="tenantID">The id of the tenant you want the details for</param>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string GetTenantDBConnectionDetails(int tenantID)
		{
			return "select * from tenant_conn_cache where tenant_id = " + tenantID.ToString();
		}

		/// <summary>
		/// Returns a SQL string that will retrieve the number of requests currently running on this machine
		/// </summary>
		/// <param name="runningStatus">The running status code</param>
		/// <param name="shelledStatus">The shelled status code</param>
		/// <returns>A SQL string to run against a database connection.</returns>
		public static string GetBusyRequestsCount(int runningStatus, int shelledStatus)
		{
			return "SELECT count(*) from request WHERE status in (" + runningStatus.ToString() + "," + shelledStatus.ToString() + ") AND ProcessServer = '" + Environment.MachineName + "'";
		}


	}
}
