// Stand-in for the host accounting program's LorriTo.DataAccess.DALResourceManager: the SQL the program
// keeps as resources, by resource file and key (NET_sbl_sql.resx beside this file).
using System.Resources;

namespace LorriTo.DataAccess
{
    public static class DALResourceManager
    {
        public static string GetSQLString(string resource, string key)
        {
            ResourceManager table = new ResourceManager("Simply.LorriTo.DataAccess." + resource, typeof(DALResourceManager).Assembly);
            return table.GetString(key);
        }
    }
}
