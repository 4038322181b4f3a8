/*
 * Capability flags for non-MySQL engines, which switch off the history and employee-records checks
 * and keep every other default.
 */
using LorriTo;

namespace Simply.Conversion.Verification
{
  internal class OleDbDifferences : DbEngineDifferences
  {
    public OleDbDifferences(DbEngine dbEngine) : base(dbEngine)
    {
    }

    override public bool CanVerifyHistory
    {
      get 
      {
        return false;
      }
    }

    override public bool CanVerifyEmployeeRecords
    {
      get 
      {
        return false;
      }
    }
  }
}
