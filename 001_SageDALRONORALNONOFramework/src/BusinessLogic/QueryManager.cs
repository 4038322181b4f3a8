#region Imports
using System;
using System.Data;

using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using Sage.DALRONO.RALNONO.Framework.DataTypes;
#endregion

namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
	/// <summary>
	/// The base class for all query types.  This class handles running the query
	/// </summary>
	[Serializable]
	public abstract class QueryManager
	{
		/// <summary>
		/// The settings of the query being run
		/// </summary>
		protected QuerySettings m_settings;

		/// <summary>
		/// C'tor
		/// </summary>
		/// <param name="settings">The settings that you want to use.  This can be null and
		/// the default settings will be used.</param>
		protected QueryManager(QuerySettings settings)
		{
			m_settings = settings;
		}

		#region Properties
		/// <summary>
		/// The settings being used when you run the query
		/// </summary>
		public QuerySettings Settings
		{
			get { return m_settings; }
			set { m_settings = value; }
		}

		/// <summary>
		/// The executor to encapsulate the query execution
		/// </summary>
		protected abstract QueryExecutor Executor
		{
			get;
		}
		#endregion

		/// <summary>
		/// Runs the query and stores the results into a dataset
		/// </summary>
        /// <returns>
        /// The result of the query will be stored into the dataset that is returned.
		/// </returns>
		public virtual DataSet Execute()
		{
			return Execute(null);
		}

		/// <summary>
		/// Runs the query and stores the results into a dataset
		/// </summary>
		/// <param name="dbOperation">The database operation in which to run the query</param>
        /// <returns>
        /// The result of the query will be stored into the dataset that is returned.
		/// </returns>
		public virtual DataSet Execute(DbOperationContext dbOperation)
		{
			return Executor.Execute(m_settings, dbOperation);
		}
	}
}
