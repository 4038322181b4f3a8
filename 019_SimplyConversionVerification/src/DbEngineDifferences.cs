/*
 * Reports, per database engine, which verification checks may run. Every check defaults to enabled
 * here, and the two subclasses switch off the checks their engine can't support. Callers get an
 * instance through CreateDifferences and read the flags, for example from IsValidForEngine in
 * SimplySchemaComparer.
 */
using LorriTo;

namespace Simply.Conversion.Verification
{
  internal abstract class DbEngineDifferences
  {
    public DbEngineDifferences(DbEngine dbEngine)
    {
      m_dbEngine = dbEngine;
    }

    virtual public bool CanVerifySchema
    {
      get 
      {
        return true;
      }
    }

    virtual public bool CanVerifyDataTables
    {
      get
      {
        return true;
      }
    }

    virtual public bool CanVerifyDataDict
    {
      get
      {
        return true;
      }
    }

    virtual public bool CanVerifySecurity
    {
      get
      {
        return true;
      }
    }

    virtual public bool CanVerifyNullRecords
    {
      get
      {
        return true;
      }
    }

    virtual public bool CanVerifyDuplicatedRecords
    {
      get
      {
        return true;
      }
    }

    virtual public bool CanVerifyNullPrimaryKeys
    {
      get
      {
        return true;
      }
    }
    
    virtual public bool CanVerifyInvalidDoubles
    {
      get 
      {
        return true;
      }
    }

    virtual public bool CanVerifyOrphanedRecords
    {
      get
      {
        return true;
      }
    }

    virtual public bool CanVerifyHistory
    {
      get 
      {
        return true;
      }
    }

    virtual public bool CanVerifyEmployeeRecords
    {
      get 
      {
        return true;
      }
    }

    /// <summary>
    /// Chooses the subclass by the runtime type of the engine: a MySqlDbEngine gets
    /// MySqlDifferences, and any other engine gets OleDbDifferences.
    /// </summary>
    public static DbEngineDifferences CreateDifferences(DbEngine dbEngine)
    {
      if (dbEngine is MySqlDbEngine)
      {
        return new MySqlDifferences(dbEngine);
      }
      else
      {
        return new OleDbDifferences(dbEngine);
      }
    }

    /// <summary>
    /// Kept for subclasses whose answers depend on the live engine, as the employee-records check
    /// in MySqlDifferences does.
    /// </summary>
    protected DbEngine m_dbEngine;
  }
}
