/*
 * Hooks the host's database events to check the company file before connecting and to turn
 * table-access-denied errors into a localized message box. BeforeDatabaseConnect acts only for the
 * connection type from DatabaseType: it asks CheckSimplyVersion for the stored version and cancels
 * on a mismatch, while other types continue. Both the connect check and ReportExecutionError send
 * the access-denied native error through DisplayMySQLNativeError and cancel. Other ODBC errors
 * during the check are rethrown.
 */
using System.Text;
using System.Data.Odbc;
using System.Configuration.Assemblies;

using Simply.Domain.Utility;
using Simply.ResourcePool;

using Evdavia.NET;
using Evdavia.NET.Types;
using Evdavia.NET.Integration.Interfaces;
using Evdavia.NET.Integration.Base;

using System.Windows.Forms;

namespace LorriTo.BI.Integration
{
	internal class Eventing : MyApplicationEvents
	{
		private const int MYSQL_ER_TABLEACCESS_DENIED_ERROR = 1142;

		public override bool EventsDisabled
		{
			get { return (false); }
		}

		public override bool ErrorEventsDisabled
		{
			get { return (false); }
		}


		public override ContinuationAction BeforeDatabaseConnect(eConnectionTypes dataBaseType,
			string connectionString, bool unattended)
		{
			string curVer = "";

			if (dataBaseType == (eConnectionTypes)(DatabaseType.MyDatabaseType))
			{
				CheckSimplyVersion cSV = new CheckSimplyVersion(connectionString);
				try
				{
					if (cSV.IsVersionCompatible(ref curVer) == false)
					{
						cSV = null;

						// set the Text of the message to the language defined
						string msgCaption = SimplyLanguage.Instance.GetString("net_Homewindow", "SAI_RptMenuPopup");
						// Caption and message come from the localized string tables, so the box
						// follows the current language.
						string msg = SimplyLanguage.Instance.GetString("NET_SAI", "SAI_WrongVer");

						MessageBox.Show(msg, msgCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
						return ContinuationAction.CancelAction;
					}

					cSV = null;
				}
				catch (OdbcException oExp)
				{
					cSV = null;

					// Only an error whose native code equals the access-denied constant is
					// handled, and the first one found cancels; if none matches, the exception
					// goes on to the caller.
					if (oExp.Errors.Count > 0)
					{
						foreach (OdbcError oe in oExp.Errors)
						{
							if (oe.NativeError == MYSQL_ER_TABLEACCESS_DENIED_ERROR)
							{
								DisplayMySQLNativeError(oe.NativeError);
								return ContinuationAction.CancelAction;
							}
						}
					}
					throw oExp;
				}
			}
			return (ContinuationAction.ContinueExecution);
		}

		public override ContinuationAction BeforeQueryExecute(eConnectionTypes DataBaseType, 
			string ConnectionString, bool Unattended)
		{
			return (ContinuationAction.ContinueExecution);
		}

		public override ErrorHandlerContinuation ReportExecutionError(long Number, 
			string Source, string Description, string SQLState, long NativeError, long ParentHWND, 
			bool Unattended)
		{
			// Any other native error returns CONTINUE_EXECUTION, leaving the host to proceed.
			if(NativeError == MYSQL_ER_TABLEACCESS_DENIED_ERROR)
			{
				DisplayMySQLNativeError(NativeError);
				return (ErrorHandlerContinuation)ErrorHandlerContinuation.CANCEL_ACTION;
			}
			return (ErrorHandlerContinuation)ErrorHandlerContinuation.CONTINUE_EXECUTION;
		}

		private void DisplayMySQLNativeError(long mysqlErrNum)
		{
			// The guard repeats the callers' check, so the method shows nothing for any other
			// code.
			if (mysqlErrNum == MYSQL_ER_TABLEACCESS_DENIED_ERROR) 
			{
				string msgCaption = SimplyLanguage.Instance.GetString("net_Homewindow", "SAI_RptMenuPopup");
				string msg = SimplyLanguage.Instance.GetString("NET_SAI", "SAI_NotEnoughRights");
				MessageBox.Show(msg, msgCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
		}
	}
}
