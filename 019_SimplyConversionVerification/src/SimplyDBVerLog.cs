/*
 * Names table tVerLog, whose dtLastRan column holds a DateTime.
 */
using System;
using System.Data;

namespace Simply.Conversion.Verification
{
	class SimplyDbVerLog : DbTable
	{
		public const string TABLE_NAME = "tVerLog";

		public const string FIELD_DATE = "dtLastRan";

		public DataTable TableSchema
		{
			// Each read builds a new, empty one-column table, so changes to it are not shared
			// between calls.
			get
			{
				DataTable table = new DataTable(TABLE_NAME);
				table.Columns.Add(FIELD_DATE, Type.GetType("System.DateTime"));
				return table;
			}
		}

		
		public enum Fields
		{
			lastRan
		};

		#region Constructor
		public SimplyDbVerLog() : base(TABLE_NAME) {}
		#endregion
	};
}
