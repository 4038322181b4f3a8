/*
 * Three SyncUsers overloads, each adding one argument, first a default password, then a tenant
 * code; all return bool.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    #region using
    #endregion
    public interface ISyncUsers
    {
        bool SyncUsers(string[] UserList,string[] AdminList);
        bool SyncUsers(string[] UserList, string[] AdminList, string PasswordDefault);
        bool SyncUsers(string[] UserList, string[] AdminList, string PasswordDefault, string TenantCode);
    }
}
