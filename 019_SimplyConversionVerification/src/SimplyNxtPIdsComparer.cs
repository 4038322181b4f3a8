/*
 * Checks the next-id table by treating any destination row with a positive lNextId as correct. It
 * pairs the check with SimplyNxtPIdsFixer, which repairs that table.
 */
using System;
using System.Data;
using LorriTo;
using LorriTo.Globals;
using System.Data.SqlClient;
using System.Data.Common;

namespace Simply.Conversion.Verification
{
  internal class SimplyNxtPIdsComparer : SimplyTableDataComparer
  {
    public SimplyNxtPIdsComparer()
    { 
    }

    override public string CheckerName
    {
      get 
      {
        return SimplyConstants.ReplaceSimplyTags(Simply.Conversion.Verification.Resources.Strings.VERIFICATION_NEXTPIDS);
      }
    }

    override public DbTable DatabaseTable
    {
      get 
      {
        return new SimplyDbNxtPIds();
      }   
    }

    override public SimplySchemaXmlFixer CreateSchemaXmlFixer(DbEngine dbEngine)
    {
      return new SimplyNxtPIdsFixer(dbEngine);
    }

    /// <summary>
    /// Only row2's lNextId is read and row1 is ignored. A value of 0 or less, or a DbException,
    /// makes the rows count as different.
    /// </summary>
    override protected bool AreRecordsSame(DataRow row1, DataRow row2)
    {
      try
      {
        if ((Int32)row2["lNextId"] > 0) return true;
      }
      catch (DbException)
      { 
      }

      return false;
    }
  }
}
