using System;
using System.Data;
using System.Globalization;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    /// <summary>
    /// Puts a record into a typed table: each column takes the record's field that its caption names,
    /// converted to the column's type (a field that isn't there, or an empty one of a column not of text, stays null).
    /// </summary>
    internal static class RecordAdapter
    {
        internal static DataRow AddRow(IReader reader, string record, DataTable table)
        {
            DataRow row = table.NewRow();
            foreach (DataColumn column in table.Columns)
            {
                string value = reader.GetColumnValue(record, column.Caption);
                if (value == null)
                    continue;

                if (column.DataType == typeof(string))
                    row[column] = value;
                else if (value.Length == 0)
                    continue;
                else if (column.DataType == typeof(DateTime))
                {
                    DateTime date;
                    if (!DateTime.TryParse(value, CultureInfo.InvariantCulture, DateTimeStyles.None, out date))
                        throw new InvalidDateFormatException(string.Format("Invalid date in {0}.{1}", table.TableName, column.Caption), value);
                    row[column] = date;
                }
                else
                    row[column] = Convert.ChangeType(value, column.DataType, CultureInfo.InvariantCulture);
            }
            table.Rows.Add(row);
            return row;
        }

        /// <summary>
        /// Throws the reader's error for a negative result code; returns the code otherwise.
        /// </summary>
        internal static int Check(int resultCode)
        {
            if (resultCode < 0)
                throw DalroNexException.ComposeFromErrorCode(resultCode);
            return resultCode;
        }
    }
}
