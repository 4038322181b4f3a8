/*
 * Names the DATADICT table and its TABLENAME and TABLEDATA columns, and makes TABLENAME the
 * primary key once the table is loaded into a DataSet.
 */
using System.Data;

namespace Simply.Conversion.Verification
{
	class SimplyDbDataDict : DbTable
	{
		public const string TABLE_NAME = "DATADICT";
		
		public const string FIELD_TABLENAME = "TABLENAME";
		public const string FIELD_TABLEDATA = "TABLEDATA";

		public enum Fields
		{
			TableName,
			TableData
		}

		public SimplyDbDataDict() : base(TABLE_NAME) {}


		public override bool AddToDataSet(DbEngine dbEngine, DataSet dataSet)
		{
			// Constraints loaded with the data are cleared first, so TABLENAME is the only key
			// afterwards.
			if (base.AddToDataSet(dbEngine, dataSet)) {
				DataTable ddTable = dataSet.Tables[m_tableName];
				ddTable.Constraints.Clear();
				ddTable.Constraints.Add("Primary", ddTable.Columns[FIELD_TABLENAME], true);
				return true;
			}
			return false;
		}
	};
}
