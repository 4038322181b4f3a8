namespace Evdavia.UNISQL.Interfaces
{
    /// <summary>
    /// A data type that may take a size, as NVARCHAR(50).
    /// </summary>
    public interface IDataType_1Dimension : IDataType
    {
        int Size { get; set; }
        bool HasSize { get; set; }
    }
}
