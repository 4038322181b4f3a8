namespace Evdavia.NET.Types
{
    /// <summary>
    /// The database system behind a connection. The values are those of the repository's
    /// conn_type_id column and of the partner libraries; 0 means not set.
    /// </summary>
    public enum eConnectionTypes
    {
        NotSet = 0
    }
}
