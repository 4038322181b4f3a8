using System;
using System.Data;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema
{
    /// <summary>
    /// Builds the tables of the list DataSets: each column is given as name, type and caption (the
    /// company file's field that it takes).
    /// </summary>
    internal static class ListTables
    {
        internal static DataTable Add(DataSet dataSet, string tableName, params object[] columns)
        {
            DataTable table = dataSet.Tables.Add(tableName);
            for (int i = 0; i < columns.Length; i += 3)
            {
                DataColumn column = table.Columns.Add((string)columns[i], (Type)columns[i + 1]);
                column.Caption = (string)columns[i + 2];
            }
            return table;
        }
    }
}
