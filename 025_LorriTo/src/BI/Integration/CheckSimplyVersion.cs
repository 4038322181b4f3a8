/*
 * Reads the version stored in the tfilever table over ODBC and reports whether its first two
 * characters match SimplyConstants.INTERNAL_MAJOR_VERSION, ignoring case.
 */
using System;
using System.Data.Odbc;

using LorriTo.Globals;

namespace LorriTo.BI.Integration
{
	internal class CheckSimplyVersion
	{
		private string m_connectionString = string.Empty;

		public CheckSimplyVersion(string connectionString)
		{
			m_connectionString = connectionString;
		}

		public bool IsVersionCompatible(ref string actualVer)
		{
			actualVer = GetSimplyVersion("SELECT nVers FROM tfilever");

			// For example, a stored nVers of "1905" gives "19", which matches; the full value
			// still goes back through actualVer.
			return ((string.Compare(actualVer.Substring(0, 2),
				SimplyConstants.INTERNAL_MAJOR_VERSION, true) == 0) ? true : false);
		}

		private string GetSimplyVersion(string sql)
		{
			string strVersion = string.Empty;

			try
			{
				// A new connection is opened and disposed for each query, so nothing stays open
				// between checks.
				using (OdbcConnection cn = new OdbcConnection(m_connectionString))
				{
					cn.Open();

					OdbcCommand cmd = new OdbcCommand(sql, cn);
					strVersion = Convert.ToString(cmd.ExecuteScalar());
				}
			}
			catch (Exception exp)
			{
				throw exp;
			}

			return strVersion;
		}

	}
}
