/*
 * Repairs the next-id table by resetting lNextId to 1 instead of copying counters from the source.
 */
using System;
using System.Data;
using LorriTo;
using System.Data.SqlClient;
using System.Data.Common;

namespace Simply.Conversion.Verification
{
  internal class SimplyNxtPIdsFixer : SimplyTableDataFixer
  {
    public SimplyNxtPIdsFixer(DbEngine dbEngine) : base(dbEngine)
    {
    }

    /// <summary>
    /// Added rows take their base values and then get overwritten audit fields: today's date, the
    /// current time, fixed user and org ids, and lNextId 1.
    /// </summary>
    override protected object[] GetRowRecord(DataRow row)
    {
      object[] values = base.GetRowRecord(row);
      DataColumnCollection columns = row.Table.Columns;

      values[columns.IndexOf("dtASDATE")] = DateTime.Today;
      values[columns.IndexOf("tmASTime")] = DateTime.Now;
      values[columns.IndexOf("sASUserId")] = "sysadmin";
      values[columns.IndexOf("sASOrgId")] = "winsim";      
      values[columns.IndexOf("lNextId")] = 1;

      return values;
    }

    /// <summary>
    /// The source row is not read. Only lNextId in the destination row changes and its other
    /// columns keep their values.
    /// </summary>
    override protected bool ModifyRow(DataRow srcRow, DataRow destRow)
    {
      #region Reset the next id in the destRow
      try
      {
        // Only the "lNextId" column is reset
        destRow["lNextId"] = 1;
      }
      catch (DbException)
      {
        return false;
      }
      #endregion
      return true;
    }        
  }
}
