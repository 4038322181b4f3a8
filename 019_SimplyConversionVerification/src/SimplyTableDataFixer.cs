/*
 * Applies a SimplyTableDataComparer's findings to the destination table. It works on the in-memory
 * DataTable, matches rows by primary key values, and then sends all pending DataSet changes
 * through the table's data adapter in one Update. The row-level steps are virtual, so subclasses
 * such as SimplyNxtPIdsFixer can change how rows are built or overwritten. The connection stays
 * open for the whole run and is closed in finally.
 */
using System;
using System.Data;
using LorriTo;
using System.Data.SqlClient;
using System.Data.Common;

namespace Simply.Conversion.Verification
{
  internal class SimplyTableDataFixer : SimplySchemaXmlFixer
  {
    public SimplyTableDataFixer(DbEngine dbEngine) : base(dbEngine) 
    {
    }

    /// <summary>
    /// Repairs only an initialized comparer and stores the outcome on it. An uninitialized comparer
    /// gets back its existing HasFixedProblems value.
    /// </summary>
    override public bool FixDifferences(SimplySchemaXmlComparer comparer)
    {
      if (comparer.IsInitialized)
      {
        comparer.HasFixedProblems = FixTableData(comparer as SimplyTableDataComparer);
      }

      return comparer.HasFixedProblems;
    }

    virtual protected bool FixTableData(SimplyTableDataComparer comparer)
    {
      DataTable srcData = comparer.SrcTableData;
      DataTable destData = comparer.DestTableData;

      // One progress step for each record key across the three lists.
      VerificationEngine.Instance.Progress.AddProgress(comparer.CheckerName, (comparer.RecordsToAdd.Count + comparer.RecordsToModify.Count + comparer.RecordsToRemove.Count), false);

      try
      {
        DbEngine.OpenConnection();
        DbDataAdapter adapter = comparer.DatabaseTable.GetDataAdapter(this.DbEngine);

        // Rows are deleted first, then added, then modified, each found with Rows.Find on primary
        // key values. A false from a row helper doesn't stop the loop or change the result.
        foreach (object [] pKey in comparer.RecordsToRemove)
        {
          VerificationEngine.Instance.Progress.UpdateProgress(1);
          LogManager.Instance.LogEngine.WriteRecordOperation(LogEngine.LogDbDataOperation.Delete, srcData.TableName, pKey);
          RemoveRow(destData.Rows.Find(pKey));
        }

        foreach (object[] pKey in comparer.RecordsToAdd)
        {
          VerificationEngine.Instance.Progress.UpdateProgress(1);
          LogManager.Instance.LogEngine.WriteRecordOperation(LogEngine.LogDbDataOperation.Add, srcData.TableName, pKey);
          CopyRow(srcData.Rows.Find(pKey), destData);
        }

        foreach (object[] pKey in comparer.RecordsToModify)
        {
          VerificationEngine.Instance.Progress.UpdateProgress(1);
          LogManager.Instance.LogEngine.WriteRecordOperation(LogEngine.LogDbDataOperation.Modify, srcData.TableName, pKey);
          ModifyRow(srcData.Rows.Find(pKey), destData.Rows.Find(pKey));
        }

        // Nothing reaches the database until this point. GetChanges collects the deletes, inserts
        // and edits from the whole DataSet for a single adapter Update.
        DataSet changes = destData.DataSet.GetChanges();
        adapter.Update(changes);
      }
      catch (DbException)
      {
        // Only a DbException turns into false. Other exception types pass through the finally
        // block and propagate.
        return false;
      }
      finally
      {
        DbEngine.CloseConnection();
        VerificationEngine.Instance.Progress.RemoveProgress();
      }

      return true;
    }

    virtual protected object[] GetRowRecord(DataRow row)
    {
      // Returns null for a table with no columns, and CopyRow treats that as failure.
      if (row.Table.Columns.Count <= 0) return null;

      object[] values = new object[row.Table.Columns.Count];
      for (int i = 0; i < row.Table.Columns.Count; i++)
        values[i] = row[i];

      return values;
    }

    /// <summary>
    /// Both tables need the same column count, because Rows.Add with an object array assigns values
    /// by position. A DataException, including a duplicate-key ConstraintException, yields false.
    /// </summary>
    virtual protected bool CopyRow(DataRow srcRow, DataTable destination)
    {
      if (destination.Columns.Count != srcRow.Table.Columns.Count) return false;

      object [] values = GetRowRecord(srcRow);
      if (values == null) return false;

      try
      {
        destination.Rows.Add(values);
      }
      catch (DataException)
      {
        return false;
      }

      return true;
    }

    /// <summary>
    /// Copies every value by column index, so the column orders must match as well as the counts.
    /// </summary>
    virtual protected bool ModifyRow(DataRow srcRow, DataRow destRow)
    {
      if (srcRow.Table.Columns.Count != destRow.Table.Columns.Count) return false;

      try
      {
        for (int i = 0; i < destRow.Table.Columns.Count; i++)
        {
          destRow[i] = srcRow[i];
        }
      }
      catch (DataException)
      {
        return false;
      }

      return true;
    }

    /// <summary>
    /// Delete only marks the row. The removal is written to the database later by the adapter
    /// Update.
    /// </summary>
    virtual protected bool RemoveRow(DataRow row)
    {
      try
      {
        row.Delete();
      }
      catch (DbException)
      {
        return false;
      }

      return true;
    }
  }
}
