using System;
using System.Data;
using System.Collections.Generic;
using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.DataAccess
{
	/// <summary>
	/// Used to facilitate low level Data Access for Business Objects, transient objects are used when they are 
	/// created non-persistently
	/// </summary>
	public abstract class TransientDLO
	{
		private static Logger S_Log = null;

		/// <summary>
		/// Called from <see cref="LoadRangeInternal(IDbCommand,DbOperationContext, EntityFilter)"/> as an iteratee over
		/// the reader.
		/// </summary>
		/// <param name="record">A row of data retrieved from the current operation.</param>
		/// <param name="dho">An empty DHO of the type defined within this DLO.</param>
		protected abstract void FillDHOFromReader(IDataRecord record, TransientDHO dho);

		/// <summary>
		/// This method is used to create the specific DHO implementation that this DLO will use.
		/// </summary>
		/// <remarks>
		/// In .Net a subclass can change the return type to the specific DHO class that the
		/// DLO implements.  This is done by overriding the inherited version and using this code
		/// example
		/// <code>
		/// 	protected override DHO CreateDHO()
		/// 	{
		/// 		return new MyDHOSubClass();
		/// 	}
		/// </code>
		/// </remarks>
		/// <returns>A newly created DataHolder Object (DHO)</returns>
		protected abstract TransientDHO CreateDHO();

		/// <summary>
		/// Exposes the Class Logger
		/// </summary>
		protected static Logger ClassLogger
		{
            get
            {
                return S_Log ?? (S_Log = new Logger(typeof(TransientDLO)));
            }
		}

		/// <summary>
		/// Direct access to the logger from DLO and it's subclasses
		/// </summary>
		protected virtual Logger Log
		{
			get { return ClassLogger; }
		}

		/// <summary>
		/// Public method to allow a client to retrieve a collection of 
		/// <see cref="TransientDLO"/> (and, thereby, DHO) instances.
		/// </summary>
		/// <param name="query">The full query string or procedure call which will
		/// provide data for creation of the DHO instances.</param>
		/// <param name="dbOperation">The database operation in which this code 
		/// executed.  A wrapper around <see cref="IDbConnection"/>.</param>
		/// <returns>A collection of DHO instances.</returns>
		protected virtual List<TransientDHO> LoadRange(string query, DbOperationContext dbOperation)
		{
			IDbCommand command = dbOperation.CreateCommand(query);
			return LoadRange(command, dbOperation);
		}

		/// <summary>
		/// Public method to allow a client to retrieve a collection of
		/// <see cref="TransientDLO"/> (and, thereby, DHO) instances.
		/// </summary>
		/// <param name="command">A command object initialized with a
		/// SQL query to execute (or other settings) and providing data.</param>
		/// <param name="dbOperation">The database operation in which this code 
		/// executed.  A wrapper around <see cref="IDbConnection"/>.</param>
		/// <returns>A collection of DHO instances.</returns>
		protected virtual List<TransientDHO> LoadRange(IDbCommand command, DbOperationContext dbOperation)
		{
			if (Log.IsDebugEnabled && Logger.IsCategoryEnabled(LogCategory.DataAccess))
				Log.DebugFormat(LogCategory.DataAccess,
					"Loading range of transient DHOs via {0}",
					GetType().Name);
			List<TransientDHO> resultList = null;
			try
			{
				resultList = LoadRangeInternal(command, dbOperation, null);
			}
			catch (Exception e)
			{
				if (Log.IsErrorEnabled && Logger.IsCategoryEnabled(LogCategory.DataAccess))
					Log.ErrorFormat(LogCategory.DataAccess, 
						"Exception caught while loading range of transient DHOs: {0}", e);

				DbManager.Instance.AddDatabaseExceptionExtraInfo(e, this);
				Exception nextEx = DbManager.Instance.TranslateDatabaseException(e);
				if (ReferenceEquals(e, nextEx))
					throw;
				if (nextEx != null)
				{
					//returns true if the DLOExceptionEvent is triggered
					if (DbManager.Instance.HandleConnectionException(nextEx))
						return new List<TransientDHO>();
					throw nextEx;
				}
				return new List<TransientDHO>();
			}
			finally
			{
				if (command != null)
				{
					command.Dispose();
					command = null;
				}
			}
			return resultList;			
		}

		/// <summary>
		/// Implementation method to handle reading data and extracting it
		/// into a collection of DHOs.
		/// </summary>
		/// <param name="command">The command containing a SQL query or a procedure call and data to be extracted</param>
		/// <param name="dbOperation">The operation within which this takes place</param>
		/// <param name="order">A filter object to use to sort the resulting collection.</param>
		/// <returns>A generic list of DHOs</returns>
		protected virtual List<TransientDHO> LoadRangeInternal(IDbCommand command, DbOperationContext dbOperation, EntityFilter order)
		{
			if (!dbOperation.IsOpen)
			{
				Log.Error(LogCategory.DataAccess, "Connection is not open");
				throw new InvalidOperationException("The connection must already be open");
			}

			List<TransientDHO> retList = new List<TransientDHO>();

			using (IDataReader reader = command.ExecuteReader(CommandBehavior.SingleResult))
			{
				while (reader.Read())
				{
					TransientDHO newTDHO = CreateDHO();
					FillDHOFromReader(reader, newTDHO);
					retList.Add(newTDHO);
				}
			}
			return retList;
		}
	}
}
