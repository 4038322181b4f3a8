using System;
using System.Data;

namespace Simply.Conversion.Verification
{
	/// <summary>
	/// Extends SqlBuilderUtility agaisnt generic sql database producer 
	/// using SQL statements for OleDb compliant
	/// </summary>
	internal class OleDbSqlBuilderUtility : SqlBuilderUtility
	{
        /// <summary>
        /// Constructor for the OleDbSqlBuilderUtility class, calls the Reset function
        /// </summary>
		public OleDbSqlBuilderUtility() : base()
		{
		}

        /// <summary>
        /// Either converts a string to an appropriate string for SQL statements or returns 
        /// the string for other objects
        /// this function overrides the GetObjectString from a parent class
        /// </summary>
        /// <param name="value">The object to convert or return</param>
        /// <returns>The appropriate string or object</returns>
        protected override string GetObjectString(object value)
		{
			if(value == null)
			{
				return "NULL";
			}

			if(value is SqlColumnNameDataType)
			{
				SqlColumnNameDataType columnName = (SqlColumnNameDataType)value;

				string str = "";
				if(columnName.TableName != null)
				{
					str += columnName.TableName + ".";
				}
				if(columnName.ColumnName == null)
				{
					str += "*";
				}
				else
				{
					str += "[" + columnName.ColumnName + "]";
				}
				return str;
			}
			else if(value is DataColumn)
			{
				DataColumn column = (DataColumn)value;
				return string.Format("{0}.[{1}]", column.Table.TableName, column.ColumnName);
			}
			else if(value is string)
			{
				string str = (string)value;
				return string.Format("\"{0}\"", str.Replace( "\"", "\"\"" ));
			}
			else if(value is DateTime)
			{
				DateTime date = (DateTime)value;
				if(date.TimeOfDay != TimeSpan.Zero)
				{
					return string.Format("#{0}/{1}/{2} {3}:{4}:{5}#", date.Month, date.Day, date.Year, date.Hour, date.Minute, date.Second);
				}
				return string.Format("#{0}/{1}/{2}#", date.Month, date.Day, date.Year);
			}
			return value.ToString();
		}
	}
}
