using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using Sage.DALRONO.RALNONO.Framework.DataTypes;
using Xunit;

public class SerializationTests
{
    private static T RoundTrip<T>(T value)
    {
        BinaryFormatter formatter = new BinaryFormatter();
        using (MemoryStream stream = new MemoryStream())
        {
            formatter.Serialize(stream, value);
            stream.Position = 0;
            return (T)formatter.Deserialize(stream);
        }
    }

    [Fact]
    public void ExceptionsKeepTheirKeyAcrossSerialization()
    {
        MissingDataException missing = RoundTrip(new MissingDataException(42));
        Assert.Equal(42, missing.KeyMissingData);
        Assert.Equal("Key value 42 not found in data source", missing.Message);
        Assert.Equal("7", RoundTrip(new RecordNotFoundException("7", "gone")).Key);
    }
}
