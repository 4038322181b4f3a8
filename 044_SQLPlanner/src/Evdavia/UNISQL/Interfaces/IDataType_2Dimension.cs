namespace Evdavia.UNISQL.Interfaces
{
    /// <summary>
    /// A data type that may take a size and a precision, as NUMERIC(10,2).
    /// </summary>
    public interface IDataType_2Dimension : IDataType
    {
        int Size { get; set; }
        int Precision { get; set; }
        bool HasSize { get; set; }
    }
}
