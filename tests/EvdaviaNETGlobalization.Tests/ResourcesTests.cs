using System;
using System.IO;
using Evdavia.NET.Globalization;
using Xunit;

public class ResourcesTests
{
    [Fact]
    public void StringsLoadsTheResourceTable()
    {
        string file = Path.GetTempFileName();
        File.WriteAllLines(file, new[] { "ID,en,fr", "1,Yes,Oui", "2,\"No, thanks\",Non" });
        try
        {
            string[,] table = new Resources().Strings(file);
            Assert.Equal("Oui", table[1, 2]);
            Assert.Equal("No, thanks", table[2, 1]);
        }
        finally
        {
            File.Delete(file);
        }
    }

    [Fact]
    public void AMissingFileIsReportedWithItsName()
    {
        var ex = Assert.Throws<Exception>(() => new Resources().Strings("/nonexistent/strings.csv"));
        Assert.Contains("/nonexistent/strings.csv", ex.Message);
    }
}
