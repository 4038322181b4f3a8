/*
 * Capability flags for MySQL engines. Schema, data dictionary, security, null primary key and
 * invalid double checks are switched off, and the employee-records check depends on the database's
 * version information.
 */
using LorriTo;
namespace Simply.Conversion.Verification
{
  internal class MySqlDifferences : DbEngineDifferences
  {
    public MySqlDifferences(DbEngine dbEngine) : base(dbEngine)
    {
    }

    override public bool CanVerifySchema
    {
      get
      {
        return false;
      }
    }

    override public bool CanVerifyDataDict
    {
      get
      {
        return false;
      }
    }

    override public bool CanVerifySecurity
    {
      get
      {
        return false;
      }
    }

    override public bool CanVerifyNullPrimaryKeys
    {
      get
      {
        return false;
      }
    }

    override public bool CanVerifyInvalidDoubles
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
        // A new SimplyVersionInfo is built and loaded on every read. The result is true only when
        // SetVersion succeeds and the country is English or French Canada. If SetVersion fails,
        // isGood is false and is returned as is.
        SimplyVersionInfo info = new SimplyVersionInfo();
        bool isGood = info.SetVersion(m_dbEngine);

        if (isGood)
        {
          if ((info.Country != SimplyVersionInfo.Countries.Country_EnglishCanada) &&
            (info.Country != SimplyVersionInfo.Countries.Country_FrenchCanada))
            return false;
        }

        return isGood;
      }
    }
  }
}
