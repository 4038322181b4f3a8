/*
 * Compares two schema snapshots table by table and records what the destination lacks, holds extra
 * or holds differently. Initialize must run first because it allocates the result lists. Compare
 * then fills TablesToAdd, TablesToRemove and TablesToModify, plus one TableDifference for each
 * shared table that differs. Inside a table, CheckColumns and CheckKeys first split items by name
 * and then pair leftover additions with removals that look alike, treating those pairs as renames.
 * An edit-distance-style name score lets names that differ slightly still count as the same. Each
 * finding is logged, and CreateSchemaXmlFixer supplies the fixer that acts on these results.
 */
using System;
using System.Data;
using LorriTo;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Data.Common;
using LorriTo.Globals;

namespace Simply.Conversion.Verification
{
  internal class SimplySchemaComparer : SimplySchemaXmlComparer
  {
    public SimplySchemaComparer()
    {
    }

    override public string CheckerName
    {
      get 
      {
        return SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_SCHEMA);   
      }
    }

    /// <summary>
    /// These four collections are filled only by Compare, and Initialize replaces them, so a second
    /// Initialize discards earlier results.
    /// </summary>
    public List<string> TablesToRemove
    {
      get
      {
        return m_tablesToRemove;
      }
    }

    public List<string> TablesToAdd
    {
      get
      {
        return m_tablesToAdd;
      }
    }

    public List<string> TablesToModify
    {
      get 
      {
        return m_tablesToModify;
      }
    }

    public Dictionary<string, TableDifference> TableDifferences
    {
      get 
      {
        return m_tableDifferences;
      }
    }

    /// <summary>
    /// TablesToRemove is not counted here, so extra destination tables alone don't make this true.
    /// An uninitialized comparer reports no differences.
    /// </summary>
    override public bool HasDifferences
    {
      get 
      {
        if (!IsInitialized) return false;

        int count = TablesToAdd.Count + TablesToModify.Count + TableDifferences.Count;
        return (count > 0);
      }
    }

    /// <summary>
    /// Builds a fresh DbEngineDifferences for each call and asks only its schema flag.
    /// </summary>
    override public bool IsValidForEngine(DbEngine dbEngine)
    {
      return DbEngineDifferences.CreateDifferences(dbEngine).CanVerifySchema;
    }

    /// <summary>
    /// Capacities are sized from table counts just to avoid regrowth. A schema with no tables gets
    /// default-sized collections.
    /// </summary>
    override public void Initialize(SimplySchemaXml source, SimplySchemaXml destination)
    {
      base.Initialize(source, destination);
      m_tablesToRemove = (DestSchema.Tables.Count > 0) ? (new List<string>(DestSchema.Tables.Count)) : new List<string>();
      m_tablesToAdd = (SrcSchema.Tables.Count > 0) ? (new List<string>(SrcSchema.Tables.Count)) : new List<string>();
      m_tablesToModify = (SrcSchema.Tables.Count > 0) ? (new List<string>(SrcSchema.Tables.Count)) : new List<string>();
      m_tableDifferences = (SrcSchema.Tables.Count > 0) ? new Dictionary<string, TableDifference>(SrcSchema.Tables.Count) : new Dictionary<string,TableDifference>();
    }

    /// <summary>
    /// Returns at once when uninitialized. Otherwise it makes two passes: destination tables absent
    /// from the source, then source tables checked against the destination.
    /// </summary>
    override public void Compare()
    {
      if (!IsInitialized) return;

      // The total equals one step per table in each loop, and every table calls UpdateProgress
      // once.
      VerificationEngine.Instance.Progress.AddProgress(CheckerName, (DestSchema.Tables.Count + SrcSchema.Tables.Count), false);

      #region Check for tables in dest schema that are not in src schema
      
      foreach (DataTable destTable in DestSchema.Tables)
      {
        VerificationEngine.Instance.Progress.UpdateProgress(1);

        // A table present only in the destination is logged as Extra and queued for removal.
        if (!SrcSchema.Tables.Contains(destTable.TableName))
        {
          LogManager.Instance.LogEngine.WriteTableStatus(LogEngine.LogDbDataStatus.Extra, destTable.TableName);
          TablesToRemove.Add(destTable.TableName);
        }
      }

      #endregion

      #region Check tables in src schema against dest schema

      foreach (DataTable srcTable in SrcSchema.Tables)
      {
        VerificationEngine.Instance.Progress.UpdateProgress(1);

        if (DestSchema.Tables.Contains(srcTable.TableName))
        {
          DataTable destTable = DestSchema.Tables[srcTable.TableName];
          // CheckColumns must run before the order check, because the rename pass it ends with
          // decides which columns count as added, removed or renamed.
          TableDifference tableDifference = new TableDifference(srcTable, destTable);

          CheckColumns(srcTable, destTable, tableDifference);
          CheckKeys(srcTable, destTable, tableDifference);

          // Because of the short-circuit, CheckColumnOrder runs only when no column was renamed.
          // Any rename already marks the table for modification.
          if ((tableDifference.ColumnsToRename.Count > 0) || (!CheckColumnOrder(srcTable, destTable, tableDifference)))
          {
            LogManager.Instance.LogEngine.WriteTableStatus(LogEngine.LogDbDataStatus.Corrupted, srcTable.TableName);
            TablesToModify.Add(srcTable.TableName);
          }

          // A table can be in TablesToModify without an entry here, and the reverse, since the two
          // tests are separate.
          if (tableDifference.HasDifferences)
          {
            TableDifferences.Add(srcTable.TableName, tableDifference);
          }    
        }
        else
        {
          LogManager.Instance.LogEngine.WriteTableStatus(LogEngine.LogDbDataStatus.Missing, srcTable.TableName);
          TablesToAdd.Add(srcTable.TableName);
        }
      }
      
      #endregion

      VerificationEngine.Instance.Progress.RemoveProgress();
    }

    override public SimplySchemaXmlFixer CreateSchemaXmlFixer(DbEngine dbEngine)
    {
      return new SimplySchemaFixer(dbEngine);
    }

    /// <summary>
    /// Decides whether the columns the two tables share are in the same order. Names renamed in the
    /// destination are replaced by their source names first, and the comparison ignores case.
    /// </summary>
    private bool CheckColumnOrder(DataTable srcTable, DataTable destTable, TableDifference tableDifference)
    {
      // This function will return true if the dest table columns order matches the source table columns order and false otherwise.

      if ((destTable.Columns.Count > 0) && (tableDifference.ColumnsToAdd.Count > 0))
      {
        string colName = tableDifference.ColumnsToAdd[0];
        int srcIndex = srcTable.Columns.IndexOf(colName);
        // The first column to add must sit in the source right after the destination's kept
        // columns. For example, 6 destination columns with 2 to remove means it must be at source
        // index 4.
        int destIndex = (destTable.Columns.Count - tableDifference.ColumnsToRemove.Count);

        if (srcIndex != destIndex) return false;
      }
      
      List<string> matchingSrcColumns = BuildMatchingSrcColumnsList(srcTable, tableDifference);
      List<string> matchingDestColumns = BuildMatchingDestColumnsList(destTable, tableDifference);

      // Source minus added columns and destination minus removed columns should leave equal
      // counts, since each rename takes one name from each list. A mismatch throws rather than
      // returning false.
      if (matchingSrcColumns.Count != matchingDestColumns.Count)
      {
        throw new Exception("Something weird with matching columns.");  
      }

      for (int i = 0; i < matchingSrcColumns.Count; i++)
      {
        if (matchingSrcColumns[i].ToUpper().CompareTo(matchingDestColumns[i].ToUpper()) != 0) return false;
      }

      return true;
    }

    private List<string> BuildMatchingSrcColumnsList(DataTable srcTable, TableDifference tableDifferences)
    {

      List<string> matchingSrcCols = (srcTable.Columns.Count > 0) ? new List<string>(srcTable.Columns.Count) : new List<string>();

      foreach (DataColumn srcColumn in srcTable.Columns)
      {
        if (!tableDifferences.ColumnsToAdd.Contains(srcColumn.ColumnName))
        {
          matchingSrcCols.Add(srcColumn.ColumnName);
        }
      }

      return matchingSrcCols;
    }

    /// <summary>
    /// Each destination column with a ColumnsToRename entry is emitted under its new source name,
    /// so its position lines up with the source list.
    /// </summary>
    private List<string> BuildMatchingDestColumnsList(DataTable destTable, TableDifference tableDifferences)
    {
      List<string> matchingDestCols = (destTable.Columns.Count > 0) ? new List<string>(destTable.Columns.Count) : new List<string>();

      foreach (DataColumn destCol in destTable.Columns)
      {
        if (!tableDifferences.ColumnsToRemove.Contains(destCol.ColumnName))
        {
          if (tableDifferences.ColumnsToRename.ContainsKey(destCol.ColumnName))
          {
            matchingDestCols.Add(tableDifferences.ColumnsToRename[destCol.ColumnName]);
          }
          else
          {
            matchingDestCols.Add(destCol.ColumnName);
          }
        }
      }

      return matchingDestCols;
    }

    /// <summary>
    /// First splits columns by name into extra, missing and modified. Then it tries to explain
    /// missing and extra pairs as renames, moving the pairs it picks out of ColumnsToAdd and
    /// ColumnsToRemove and into ColumnsToRename.
    /// </summary>
    private void CheckColumns(DataTable srcTable, DataTable destTable, TableDifference tableDifference)
    {
      #region Check for extra columns in dest table columns
      foreach (DataColumn destColumn in destTable.Columns)
      {
        if (!srcTable.Columns.Contains(destColumn.ColumnName))
        {
          LogManager.Instance.LogEngine.WriteColumnStatus(LogEngine.LogDbDataStatus.Extra, destTable.TableName, destColumn.ColumnName);
          tableDifference.ColumnsToRemove.Add(destColumn.ColumnName);
        }
      }
      #endregion

      #region Check for missing columns in dest table columns and check for column differences

      foreach (DataColumn srcColumn in srcTable.Columns)
      {
        if (destTable.Columns.Contains(srcColumn.ColumnName))
        {
          // For a same-named pair the name test in AreSameColumns scores 0, so only nullability,
          // type and MaxLength can fail here.
          if (!AreSameColumns(srcColumn ,destTable.Columns[srcColumn.ColumnName]))
          {
            LogManager.Instance.LogEngine.WriteColumnStatus(LogEngine.LogDbDataStatus.Corrupted, srcTable.TableName, srcColumn.ColumnName);
            tableDifference.ColumnsToModify.Add(srcColumn.ColumnName);
          }
        }
        else
        {
          LogManager.Instance.LogEngine.WriteColumnStatus(LogEngine.LogDbDataStatus.Missing, srcTable.TableName, srcColumn.ColumnName);
          tableDifference.ColumnsToAdd.Add(srcColumn.ColumnName);
        }
      }

      #endregion

      #region Columns to add and Extra columns, compare for more differences and figure out if some extra columns are really columns to modify

      // Rename candidates exist only when both lists are non-empty. A candidate must pass
      // AreSameColumns, so its names differ by at most 20%.
      if ((tableDifference.ColumnsToAdd.Count > 0) && (tableDifference.ColumnsToRemove.Count > 0))
      {
        SortedList<int, KeyValuePair<string, string>> renameDictionary = new SortedList<int,KeyValuePair<string,string>>(tableDifference.ColumnsToAdd.Count * tableDifference.ColumnsToRemove.Count);
        int pairIndex = 0;

        foreach (string addedColumn in tableDifference.ColumnsToAdd)
        {
          foreach (string removedColumn in tableDifference.ColumnsToRemove)
          {
            if (AreSameColumns(srcTable.Columns[addedColumn], destTable.Columns[removedColumn]))
            {
              int namesAlgorithmDifferencePercent = PercentOfNamesDifferent(addedColumn.ToUpper(), removedColumn.ToUpper());
              // Position distance is scaled by the source index, with Max keeping index 0 from
              // dividing by zero. An added column at source index 3 with the removed one at
              // destination index 5 gives 100*2/3 = 66.
              int namesPositionDifferencePercent = (100 * Math.Abs(destTable.Columns.IndexOf(removedColumn)-srcTable.Columns.IndexOf(addedColumn)) / Math.Max(1, srcTable.Columns.IndexOf(addedColumn)));
              // The combined score is multiplied by the pair count and pairIndex is added.
              // pairIndex stays below that count, so keys never collide, which matters because
              // SortedList.Add throws on a duplicate. With 2 adds and 3 removes the multiplier is
              // 6, so a score of 40 at pairIndex 2 gives key 242, and every score-41 pair sorts at
              // 246 or above.
              renameDictionary.Add((namesAlgorithmDifferencePercent + namesPositionDifferencePercent) * (tableDifference.ColumnsToAdd.Count * tableDifference.ColumnsToRemove.Count) + pairIndex++, new KeyValuePair<string,string>(removedColumn, addedColumn));
            }
          }
        }

        // Pairs come out in ascending score order. A pair is taken greedily only if neither column
        // was already used by a better pair.
        foreach (KeyValuePair<string, string> columns in renameDictionary.Values)
        {
          string removedColumnName = columns.Key;
          string addedColumnName = columns.Value;

          if (tableDifference.ColumnsToAdd.Contains(addedColumnName) && tableDifference.ColumnsToRemove.Contains(removedColumnName))
          {
            tableDifference.ColumnsToAdd.Remove(addedColumnName);
            tableDifference.ColumnsToRemove.Remove(removedColumnName);
            tableDifference.ColumnsToRename.Add(removedColumnName, addedColumnName);
            LogManager.Instance.LogEngine.WriteColumnStatus(LogEngine.LogDbDataStatus.Modify, tableDifference.TableName, removedColumnName, addedColumnName);
          
          }
        }
      }

      #endregion
    }

    /// <summary>
    /// Works like CheckColumns but on constraints matched by name. Constraints flagged with a
    /// Duplicate extended property are skipped on both sides.
    /// </summary>
    private void CheckKeys(DataTable srcTable, DataTable destTable, TableDifference tableDifference)
    {
      #region Check for extra key names in dest table key names

      foreach (Constraint destConstraint in destTable.Constraints)
      {
        if (destConstraint.ExtendedProperties.ContainsKey("Duplicate"))
          continue; // Ignore duplicate keys here.

        if (!srcTable.Constraints.Contains(destConstraint.ConstraintName))
        {
          LogManager.Instance.LogEngine.WriteConstraintStatus(LogEngine.LogDbDataStatus.Extra, destTable.TableName, destConstraint.ConstraintName);
          tableDifference.KeysToRemove.Add(destConstraint.ConstraintName);
        }
      }

      #endregion

      #region Check for missing key names in dest table key names and check for key differences

      foreach (Constraint srcConstraint in srcTable.Constraints)
      {
        if (srcConstraint.ExtendedProperties.ContainsKey("Duplicate"))
          continue; // Ignore duplicate keys here.

        if (destTable.Constraints.Contains(srcConstraint.ConstraintName))
        {
          if (!AreSameConstraints(srcConstraint, destTable.Constraints[srcConstraint.ConstraintName]))
          {
            LogManager.Instance.LogEngine.WriteConstraintStatus(LogEngine.LogDbDataStatus.Corrupted, srcTable.TableName, srcConstraint.ConstraintName);
            tableDifference.KeysToModify.Add(srcConstraint.ConstraintName);
          }

        }
        else
        {
          LogManager.Instance.LogEngine.WriteConstraintStatus(LogEngine.LogDbDataStatus.Missing, srcTable.TableName, srcConstraint.ConstraintName);
          tableDifference.KeysToAdd.Add(srcConstraint.ConstraintName);
        }
      }

      #endregion

      #region Keys to add and extra keys, figure out if some extra keys are really renamed keys

      // Pairs each key to add with the first unused key to remove that AreSameConstraints accepts.
      // A key is used at most once because of the queues. Paired keys are logged as Modify and
      // only dropped from both lists, with no rename map kept for them.
      if ((tableDifference.KeysToAdd.Count > 0) && (tableDifference.KeysToRemove.Count > 0))
      {
        Queue<string> keysToAddCopyQueue = new Queue<string>(tableDifference.KeysToAdd.Count);
        Queue<string> keysToRemoveCopyQueue = new Queue<string>(tableDifference.KeysToRemove.Count);       

        foreach (string keyToAdd in tableDifference.KeysToAdd)
        {
          foreach (string keyToRemove in tableDifference.KeysToRemove)
          {
            if (!keysToRemoveCopyQueue.Contains(keyToRemove) && !keysToAddCopyQueue.Contains(keyToAdd))
            {
              if (AreSameConstraints(srcTable.Constraints[keyToAdd], destTable.Constraints[keyToRemove]))
              {
                keysToAddCopyQueue.Enqueue(keyToAdd);
                keysToRemoveCopyQueue.Enqueue(keyToRemove);
                LogManager.Instance.LogEngine.WriteConstraintStatus(LogEngine.LogDbDataStatus.Modify, tableDifference.TableName, keyToRemove, keyToAdd);
              }
            }
          }
        }

        // Removal happens after the nested loops because the lists can't change while they are
        // being enumerated.
        foreach (string tableAdd in keysToAddCopyQueue)
        {
          tableDifference.KeysToAdd.Remove(tableAdd);
        }

        foreach (string tableRemove in keysToRemoveCopyQueue)
        {
          tableDifference.KeysToRemove.Remove(tableRemove);
        }
      }

      #endregion
    }

    /// <summary>
    /// Two columns match when their upper-cased names are at most 20% different and their
    /// nullability, data type and MaxLength are all equal.
    /// </summary>
    private bool AreSameColumns(DataColumn column1, DataColumn column2)
    {
      #region Compare column names - 20% is up to the caller to decide what is acceptable as names different
      // Example: NAME against NAMES has no mismatch in the first 4 characters, so the count is 0
      // plus a length gap of 1, and 100*1/5 = 20, which is not above 20 and passes.
      if (PercentOfNamesDifferent(column1.ColumnName.ToUpper(), column2.ColumnName.ToUpper()) > 20)
        return false;
      #endregion

      #region Compare column Null Allowance
      if (column1.AllowDBNull != column2.AllowDBNull)
        return false;
      #endregion

      #region Compare column types
      if (column1.DataType != column2.DataType)
        return false;
      #endregion

      #region Compare column MaxLengths
      if (column1.MaxLength != column2.MaxLength)
        return false;
      #endregion

      return true;
    }

    /// <summary>
    /// Only UniqueConstraints are compared. Any other first constraint counts as the same, while a
    /// unique first with a non-unique second does not.
    /// </summary>
    private bool AreSameConstraints(Constraint constraint1, Constraint constraint2)
    {
      #region Only UniqueConstraints are compared
      UniqueConstraint uniqueConstraint1 = constraint1 as UniqueConstraint;
      if (uniqueConstraint1 == null)
        return true;

      UniqueConstraint uniqueConstraint2 = constraint2 as UniqueConstraint;
      if (uniqueConstraint2 == null)
        return false;
      #endregion

      #region Compare primary key types
      if (uniqueConstraint1.IsPrimaryKey != uniqueConstraint2.IsPrimaryKey)
        return false;
      #endregion

      #region Compare number of columns involved in key constraint
      if (uniqueConstraint1.Columns.Length != uniqueConstraint2.Columns.Length)
        return false;
      #endregion

      #region Compare column names involved in key constraint
      if (uniqueConstraint1.Columns.Length > 0)
      {
        List<string> uniqueConstraint1ColumnNames = new List<string>();
        List<string> uniqueConstraint2ColumnNames = new List<string>();
        for(int i=0; i < uniqueConstraint1.Columns.Length; i++)
          uniqueConstraint1ColumnNames.Add(uniqueConstraint1.Columns[i].ColumnName.ToUpper());
        
        for (int i = 0; i < uniqueConstraint2.Columns.Length; i++)
          uniqueConstraint2ColumnNames.Add(uniqueConstraint2.Columns[i].ColumnName.ToUpper());

        // The counts are already known to be equal, so checking that each first-key column appears
        // in the second compares column sets case-insensitively and ignores order.
        foreach (string columnName in uniqueConstraint1ColumnNames)
        {
          if (false == uniqueConstraint2ColumnNames.Contains(columnName))
            return false;
        }
      }
      #endregion

      return true;
    }

    /// <summary>
    /// Counts character differences between two names, edit-distance style. It scans the shorter
    /// name against the longer, and on the first mismatch it recurses on the remaining suffixes.
    /// </summary>
    private int NumberOfNamesDifferences(string name1, string name2) 
    {
      string smallerName = (name1.Length > name2.Length) ? name2 : name1;
      string largerName = (smallerName == name1) ? name2 : name1;
      
      int numberOfDifferences = 0;
      int biggerLength = largerName.Length;
      int smallerLength = smallerName.Length;

      for(int i = 0; i < smallerLength; i++)
      {
        if (smallerName[i] != largerName[i])
        {
          // A mismatch on the shorter name's last character counts as 1 and the loop ends, so ABC
          // against ABD gives 1, or 33%.
          if (i == smallerLength-1)
          {
            numberOfDifferences = 1;
          }
          else
          {
            // Takes the smallest of three recursive options. One counts the mismatch and skips a
            // character in both names. One skips the shorter name's character and adds nothing.
            // One skips the longer name's character and adds 1 unless the lengths are equal. The
            // recursive result is returned directly.
            return Math.Min((1 + NumberOfNamesDifferences(smallerName.Substring(i+1), largerName.Substring(i+1))), Math.Min(NumberOfNamesDifferences(smallerName.Substring(i+1), largerName.Substring(i)), ((smallerName.Length == largerName.Length) ? 0 : 1) + NumberOfNamesDifferences(smallerName.Substring(i), largerName.Substring(i+1))));
          }
        }
      }
      // Characters of the longer name beyond the shorter one each count as a difference, so ABC
      // against ABCDE adds 2.
      numberOfDifferences += (biggerLength - smallerLength);
      return numberOfDifferences;
    }

    /// <summary>
    /// Scales the difference count by the longer name's length, with integer division, so 1
    /// difference in a 3-character name gives 33.
    /// </summary>
    private int PercentOfNamesDifferent(string name1, string name2)
    {
      int smallerLength = Math.Min(name1.Length, name2.Length);
      int biggerLength = Math.Max(name1.Length, name2.Length);
      return (100 * NumberOfNamesDifferences(name1, name2)/biggerLength);
    }

    /// <summary>
    /// Results of Compare, keyed by table name. Tables to modify are keyed by the source name.
    /// </summary>
    private List<string> m_tablesToRemove;
    private List<string> m_tablesToAdd;
    private List<string> m_tablesToModify;
    private Dictionary<string, TableDifference> m_tableDifferences;

    /// <summary>
    /// Per-table findings for one source/destination pair. Column and key names sit in lists by
    /// category, and renames map the destination name to the source name.
    /// </summary>
    public class TableDifference
    {
      /// <summary>
      /// Each list is pre-sized from the side it describes: destination counts for removals, source
      /// counts for the rest.
      /// </summary>
      public TableDifference(DataTable srcTable, DataTable destTable)
      {
        m_tableName = srcTable.TableName;
        m_columnsToRemove = (destTable.Columns.Count > 0) ? new List<string>(destTable.Columns.Count) : new List<string>();
        m_columnsToAdd = (srcTable.Columns.Count > 0) ? new List<string>(srcTable.Columns.Count) : new List<string>();
        m_columnsToModify = (srcTable.Columns.Count > 0) ? new List<string>(srcTable.Columns.Count) : new List<string>();
        m_columnsToRename = (srcTable.Columns.Count > 0) ? new Dictionary<string, string>(srcTable.Columns.Count) : new Dictionary<string, string>();
        m_keysToRemove = (destTable.Constraints.Count > 0) ? new List<string>(destTable.Constraints.Count) : new List<string>();
        m_keysToAdd = (srcTable.Constraints.Count > 0) ? new List<string>(srcTable.Constraints.Count) : new List<string>();
        m_keysToModify = (srcTable.Constraints.Count > 0) ? new List<string>(srcTable.Constraints.Count) : new List<string>();
      }

      public string TableName
      {
        get
        {
          return m_tableName;
        }
      }

      public List<string> ColumnsToRemove
      {
        get
        {
          return m_columnsToRemove;
        }
      }

      public List<string> ColumnsToAdd
      {
        get
        {
          return m_columnsToAdd;
        }
      }

      public List<string> ColumnsToModify
      {
        get
        {
          return m_columnsToModify;
        }
      }

      /// <summary>
      /// The key is the old destination column name and the value is the new source name, which is
      /// the form BuildMatchingDestColumnsList relies on.
      /// </summary>
      public Dictionary<string, string> ColumnsToRename
      {
        get
        {
          return m_columnsToRename;
        }
      }

      public List<string> KeysToRemove
      {
        get
        {
          return m_keysToRemove;
        }
      }

      public List<string> KeysToAdd
      {
        get
        {
          return m_keysToAdd;
        }
      }

      public List<string> KeysToModify
      {
        get
        {
          return m_keysToModify;
        }
      }

      /// <summary>
      /// True when any of the seven collections has an entry, renames included.
      /// </summary>
      public bool HasDifferences
      {
        get
        {
          return (m_columnsToAdd.Count + m_columnsToModify.Count + m_columnsToRemove.Count + m_columnsToRename.Count + m_keysToAdd.Count + m_keysToModify.Count + m_keysToRemove.Count) > 0;
        }
      }
      
      private string m_tableName;
      private List<string> m_columnsToRemove;
      private List<string> m_columnsToAdd;
      private List<string> m_columnsToModify;
      private Dictionary<string, string> m_columnsToRename;

      private List<string> m_keysToRemove;
      private List<string> m_keysToAdd;
      private List<string> m_keysToModify;
    }
  }
}
