namespace Evdavia.UNISQL.Interfaces
{
    /// <summary>
    /// A data type token (INT, NVARCHAR...) as in CAST(x AS type).
    /// </summary>
    public interface IDataType
    {
    }
}
