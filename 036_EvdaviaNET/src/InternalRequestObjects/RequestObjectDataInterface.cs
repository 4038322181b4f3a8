/*
 * Reads and maintains request rows in the repository database and maps them into Request objects.
 * Each method resolves the repository location from the caller, builds its own CData over that
 * connection string, and runs one or two statements from SQL, so calls share no state.
 * GetRequestObjects relies on GetRequests for raw rows and maps them by column position, while
 * GetHangingRequestsOrTerminationRequestedRequestObjects maps a DataTable by column name. The
 * maintenance methods trim the request table and its archive by age or row count, and they copy
 * rows to the archive before deleting them.
 */
using System;
using System.Collections;
using System.Windows.Forms;

using FENVELIN;

using Evdavia.NET.Interfaces;

using Evdavia.NET.Metabase;
using Evdavia.NET.InternalConnectivity;

namespace Evdavia.NET.InternalRequestObjects
{
	internal static class RequestObjectDataInterface
	{
		#region Generic Request Methods

		/// <summary>
		/// Returns each row as an object[] inside the ArrayList. The status is passed as its int
		/// value, and the other arguments go to SQL.ReportRequest as given.
		/// </summary>
		internal static ArrayList GetRequests(IEvdaviaObject caller, eRequestStatus status, string user, string processServer)
		{
			string MDBString;
			ArrayList CollectionList = null;

			MDBString = RepositoryLocation.GetLocation(caller);

			CData MDB = new CData(Connectivity.ConnectionString(MDBString));

			CollectionList = MDB.GetDataArrayList(SQL.ReportRequest(-1, null, "id", (int)status, user, processServer));
			return CollectionList;
		}

		internal static RequestCollection GetRequestObjects(EvdaviaObject Parent, eRequestStatus status, string user, string processServer)
		{
			RequestCollection GeneratedReportCollection = new RequestCollection();
			Request tmpGenReport = null;

			// The rows are read by position below, so the column order produced by
			// SQL.ReportRequest must match these indexes exactly.
			ArrayList CollectionList = GetRequests(Parent, status, user, processServer);

			// Every DBNull becomes a default: an empty string, 0, eWaiting for the status, or a
			// fixed sentinel date. A (string) or (DateTime) cast throws InvalidCastException if
			// the column holds another type, while Convert.ToInt64 accepts any numeric type.
			foreach (object[] I in CollectionList)
			{
				tmpGenReport = new Request();

				tmpGenReport.ID                    = Convert.ToString(I[0]);
				tmpGenReport.Name                  = I[1]  is System.DBNull ? "" : (string)I[1];
				tmpGenReport.ReportId              = I[2]  is System.DBNull ? 0 : Convert.ToInt64(I[2]);
				tmpGenReport.TimeLogged            = I[3]  is System.DBNull ? DateTime.Parse("01 Jan 1900") : (DateTime)I[3];
				tmpGenReport.StartTime             = I[4]  is System.DBNull ? DateTime.Parse("01 Jan 1900") : (DateTime)I[4];
				tmpGenReport.UserName              = I[5]  is System.DBNull ? "" : (string)I[5];
				tmpGenReport.UserPassword          = I[6]  is System.DBNull ? "" : (string)I[6];
				tmpGenReport.ParameterString       = I[7]  is System.DBNull ? "" : (string)I[7];
				// An unboxing cast to an enum succeeds only when the boxed value has the enum's
				// underlying type, so a column of any other integer type throws here.
				tmpGenReport.Status                = I[8]  is System.DBNull ? eRequestStatus.eWaiting : (eRequestStatus)I[8];
				tmpGenReport.CompletionTime        = I[9]  is System.DBNull ? DateTime.Parse("01 Jan 1900") : (DateTime)I[9];
				tmpGenReport.ExecutionStatus       = I[10] is System.DBNull ? "" : (string)I[10];
				tmpGenReport.Errordetails          = I[11] is System.DBNull ? "" : (string)I[11];
				tmpGenReport.ErrNumber             = I[12] is System.DBNull ? 0 : Convert.ToInt64(I[12]);
				tmpGenReport.InstanceID            = I[13] is System.DBNull ? 0 : Convert.ToInt64(I[13]);
				tmpGenReport.OutputFile            = I[14] is System.DBNull ? "" : (string)I[14];
				tmpGenReport.ProcessServer         = I[15] is System.DBNull ? "" : (string)I[15];
				tmpGenReport.ProcessID             = I[16] is System.DBNull ? 0 : Convert.ToInt64(I[16]);
				tmpGenReport.ExcelProcessID        = I[17] is System.DBNull ? 0 : Convert.ToInt64(I[17]);
				tmpGenReport.RequestTerminate      = I[18] is System.DBNull ? 0 : Convert.ToInt64(I[18]);	
				tmpGenReport.FileFormat            = I[19] is System.DBNull ? 0 : Convert.ToInt64(I[19]);
				tmpGenReport.SysApp                = I[20] is System.DBNull ? "" : (string)I[20];
				tmpGenReport.SysUser               = I[21] is System.DBNull ? "" : (string)I[21];
				tmpGenReport.SysMachine            = I[22] is System.DBNull ? "" : (string)I[22];
				tmpGenReport.DeliveryMethod        = I[23] is System.DBNull ? 0 : Convert.ToInt64(I[23]);
				tmpGenReport.ScheduledFor          = I[24] is System.DBNull ? DateTime.Parse("01 Jan 1900") : (DateTime)I[24];
				tmpGenReport.ExternalDataFile      = I[25] is System.DBNull ? "" : (string)I[25];
				tmpGenReport.TenantID              = I[26] is System.DBNull ? 0 : Convert.ToInt64(I[26]);
				// The query does not supply this value, so it is always 0 after loading.
				tmpGenReport.ExecutionSeconds      = 0;


				// Each loaded request gets the caller's object as its parent. The other mapping
				// method uses the caller's own Parent instead.
				tmpGenReport.Parent = Parent;

				GeneratedReportCollection.Add(tmpGenReport);
			}

			return GeneratedReportCollection;
		}

		internal static void ArchiveRequestsOlderThan(IEvdaviaObject caller, string CorePath, int numberOfDays)
		{
			string MDBString = RepositoryLocation.GetLocation(caller);
			
			CData MDB = new CData(Connectivity.ConnectionString(MDBString));

			// The copy into the archive has to run before the delete, or the rows would be lost.
			// For numberOfDays = 30, both statements use a cutoff of now minus 30 days, and each
			// computes it separately.
			MDB.ExecuteScalar(SQL.MoveRequestsOlderThanToArchive(DateTime.Now.AddDays(-numberOfDays)));
			MDB.ExecuteScalar(SQL.DeleteRequestsOlderThan(DateTime.Now.AddDays(-numberOfDays)));
		}

		internal static void PurgeRequestsArchiveOlderThan(IEvdaviaObject caller, string CorePath, int numberOfDays)
		{
			string MDBString = RepositoryLocation.GetLocation(caller);
			
			CData MDB = new CData(Connectivity.ConnectionString(MDBString));

			// This trims only the archive table. Rows still in the live request table are
			// untouched.
			MDB.ExecuteScalar(SQL.DeleteArchivedRequestsOlderThan(DateTime.Now.AddDays(-numberOfDays)));
		}

		/// <summary>
		/// Check the Reports table for the number of requests. 
		/// If is excess of a selected amount then shrink back to allowable limit
		/// </summary>
		internal static void ApplyRequestTableLimit(IEvdaviaObject caller, string CorePath, int limit)
		{
			int requestTableCount;
			string MDBString = RepositoryLocation.GetLocation(caller);

			CData MDB = new CData(Connectivity.ConnectionString(MDBString));

			// Only finished requests are eligible to move. For example, with 1200 rows and a limit
			// of 1000, the code asks to move 200 rows whose status is success, delivered,
			// cancelled, fail or terminated.
			requestTableCount = Convert.ToInt32(MDB.ExecuteScalar(SQL.RequestTableRowCount()));

			if(requestTableCount > limit)
			{
				int[] requestStatus = {(int)eRequestStatus.eSuccess, (int)eRequestStatus.eDelivered, (int)eRequestStatus.eCancelled, (int)eRequestStatus.eFail, (int)eRequestStatus.eTerminated};

				MDB.ExecuteScalar(SQL.MoveTOPNRequestsToArchive((requestTableCount - limit), requestStatus));
				// This removes live rows whose IDs now appear in the archive, so it depends on the
				// move above having run first.
				MDB.ExecuteScalar(SQL.DeleteRequestTableWhereIDInArchiveTable());
			}
		}

		/// <summary>
		/// Check the ReportRequests Archive table for the number of requests. 
		/// If is excess of a selected amount then delete some records based on limit
		/// </summary>
		internal static void ApplyRequestArchiveTableLimit(IEvdaviaObject caller, string CorePath, int limit)
		{
			int requestTableCount;
			string MDBString = RepositoryLocation.GetLocation(caller);

			CData MDB = new CData(Connectivity.ConnectionString(MDBString));

			// For example, with 550 archived rows and a limit of 500, the code asks to delete 50
			// rows.
			requestTableCount = Convert.ToInt32(MDB.ExecuteScalar(SQL.RequestArchiveTableRowCount()));

			if(requestTableCount > limit)
			{
				MDB.ExecuteScalar(SQL.DeleteTOPNArchivedRequests((requestTableCount - limit)));
			}
		}

		/// <summary>
		/// Check for any reports that may been shelled out an hung. This may happen for some reason.
		/// If a report has been waiting for larger than a specified timeout then kill it
		/// </summary>
		internal static void KillHangingShelledRequests(IEvdaviaObject caller, string CorePath)
		{
			string MDBString = RepositoryLocation.GetLocation(caller);

			CData MDB = new CData(Connectivity.ConnectionString(MDBString));

			// The statement gets the shelled and terminated status values as ints. Which shelled
			// rows count as hung is decided inside SQL.KillHangingShelledRequests.
			MDB.ExecuteScalar(SQL.KillHangingShelledRequests((int)Evdavia.NET.Interfaces.eRequestStatus.eShelled, (int)Evdavia.NET.Interfaces.eRequestStatus.eTerminated));
		}

		internal static RequestCollection GetHangingRequestsOrTerminationRequestedRequestObjects(IEvdaviaObject caller, DateTime hangDateCompare)
		{
			string MDBString = RepositoryLocation.GetLocation(caller);

			CData MDB = new CData(Connectivity.ConnectionString(MDBString));

			// The query is built from the running status and hangDateCompare. Because columns are
			// read by name below, their order in the result does not matter.
			System.Data.DataTable results = MDB.GetDataTable(SQL.HangingOrTerminationRequestedRequests((int)Evdavia.NET.Interfaces.eRequestStatus.eRunning, hangDateCompare));

			RequestCollection GeneratedReportCollection = new RequestCollection();
			Request tmpGenReport = null;

			foreach(System.Data.DataRow row in results.Rows)
			{
				tmpGenReport = new Request();

				tmpGenReport.ID                    = Convert.ToString(row["id"]);
				tmpGenReport.Name                  = row["name"]                  is System.DBNull ? "" : (string)row["name"];
				tmpGenReport.ReportId              = row["reportid"]              is System.DBNull ? 0 : Convert.ToInt64(row["reportid"]);
				tmpGenReport.TimeLogged            = row["TimeLogged"]            is System.DBNull ? DateTime.Parse("01 Jan 1900") : (DateTime)row["TimeLogged"];
				tmpGenReport.StartTime             = row["StartTime"]             is System.DBNull ? DateTime.Parse("01 Jan 1900") : (DateTime)row["StartTime"];
				tmpGenReport.UserName              = row["UserName"]              is System.DBNull ? "" : (string)row["UserName"];
				tmpGenReport.UserPassword          = row["UserPassword"]          is System.DBNull ? "" : (string)row["UserPassword"];
				tmpGenReport.ParameterString       = row["ParameterString"]       is System.DBNull ? "" : (string)row["ParameterString"];
				tmpGenReport.Status                = row["Status"]                is System.DBNull ? eRequestStatus.eWaiting : (eRequestStatus)row["Status"];
				tmpGenReport.CompletionTime        = row["CompletionTime"]        is System.DBNull ? DateTime.Parse("01 Jan 1900") : (DateTime)row["CompletionTime"];
				tmpGenReport.ExecutionStatus       = row["ExecutionStatus"]       is System.DBNull ? "" : (string)row["ExecutionStatus"];
				// The property gets its value from the ErrDescription column, which has a
				// different name.
				tmpGenReport.Errordetails          = row["ErrDescription"]        is System.DBNull ? "" : (string)row["ErrDescription"];
				tmpGenReport.ErrNumber             = row["ErrNumber"]             is System.DBNull ? 0 : Convert.ToInt64(row["ErrNumber"]);
				tmpGenReport.InstanceID            = row["InstanceID"]            is System.DBNull ? 0 : Convert.ToInt64(row["InstanceID"]);
				tmpGenReport.OutputFile            = row["OutputFile"]            is System.DBNull ? "" : (string)row["OutputFile"];
				tmpGenReport.ProcessServer         = row["ProcessServer"]         is System.DBNull ? "" : (string)row["ProcessServer"];
				tmpGenReport.ProcessID             = row["ProcessID"]             is System.DBNull ? 0 : Convert.ToInt64(row["ProcessID"]);
				tmpGenReport.ExcelProcessID        = row["ExcelProcessID"]        is System.DBNull ? 0 : Convert.ToInt64(row["ExcelProcessID"]);
				tmpGenReport.RequestTerminate      = row["RequestTerminate"]      is System.DBNull ? 0 : Convert.ToInt64(row["RequestTerminate"]);
				tmpGenReport.FileFormat            = row["FileFormat"]            is System.DBNull ? 0 : Convert.ToInt64(row["FileFormat"]);
				tmpGenReport.SysApp                = row["SysApp"]                is System.DBNull ? "" : (string)row["SysApp"];
				tmpGenReport.SysUser               = row["SysUser"]               is System.DBNull ? "" : (string)row["SysUser"];
				tmpGenReport.SysMachine            = row["SysMachine"]            is System.DBNull ? "" : (string)row["SysMachine"];
				tmpGenReport.DeliveryMethod        = row["DeliveryMethod"]        is System.DBNull ? 0 : Convert.ToInt64(row["DeliveryMethod"]);
				tmpGenReport.ScheduledFor          = row["ScheduledFor"]          is System.DBNull ? DateTime.Parse("01 Jan 1900") : (DateTime)row["ScheduledFor"];
				tmpGenReport.ExternalDataFile      = row["ExternalDataFile"]      is System.DBNull ? "" : (string)row["ExternalDataFile"];
				// This is a direct unbox, unlike Convert.ToInt64 in GetRequestObjects, so it
				// succeeds only if tenant_id comes back typed as Int64.
				tmpGenReport.TenantID              = row["tenant_id"]             is System.DBNull ? 0 : (Int64)row["tenant_id"];
				tmpGenReport.ExecutionSeconds      = 0;

				// Each request gets the caller's Parent, not the caller itself.
				tmpGenReport.Parent = caller.Parent;

				GeneratedReportCollection.Add(tmpGenReport);
			}

			return GeneratedReportCollection;
		}

		internal static void ChangeRequestStatus(IEvdaviaObject caller, int requestID, eRequestStatus newStatus)
		{
			string MDBString = RepositoryLocation.GetLocation(caller);

			CData MDB = new CData(Connectivity.ConnectionString(MDBString));

			// A single statement that sets the stored status of one request to the enum's int
			// value.
			MDB.ExecuteScalar(SQL.ChangeRequestStatus(requestID, (int)newStatus));
		}

		internal static void TerminateRequest(IEvdaviaObject caller, int requestID, string errorDescription)
		{
			string MDBString = RepositoryLocation.GetLocation(caller);

			CData MDB = new CData(Connectivity.ConnectionString(MDBString));

			// Sets the request to eTerminated and records errorDescription in the same statement.
			MDB.ExecuteScalar(SQL.TerminateRequest(requestID, (int)eRequestStatus.eTerminated, errorDescription));
		}

		internal static int GetBusyRequestCount(IEvdaviaObject caller)
		{
			int result;

			string MDBString = RepositoryLocation.GetLocation(caller);

			CData MDB = new CData(Connectivity.ConnectionString(MDBString));

			// Counts requests in either the running or the shelled state. The result is converted
			// to int with Convert.ToInt32.
			result = Convert.ToInt32(MDB.ExecuteScalar(SQL.GetBusyRequestsCount((int)Evdavia.NET.Interfaces.eRequestStatus.eRunning, (int)Evdavia.NET.Interfaces.eRequestStatus.eShelled)));

			return result;
		}

		#endregion
	}
}
