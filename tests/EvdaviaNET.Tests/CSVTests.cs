using System.IO;
using Evdavia.NET.IO;
using Xunit;

public class CSVTests
{
    [Fact]
    public void QuotedFieldsKeepTheirCommasAndShortRowsAreDropped()
    {
        string file = Path.GetTempFileName();
        File.WriteAllLines(file, new[] { "key,text,extra", "hello,\"Hello, world\",1", "short,row", "q,\"say \"\"hi\"\"\",2" });
        try
        {
            string[,] table = new CSV().ToArray(file);
            Assert.Equal(3, table.GetLength(0));
            Assert.Equal(3, table.GetLength(1));
            Assert.Equal("Hello, world", table[1, 1]);
            Assert.Equal("1", table[1, 2]);
            Assert.Equal("say \"hi\"", table[2, 1]);
        }
        finally
        {
            File.Delete(file);
        }
    }

    [Fact]
    public void PlusSignsAndAccentsAreReadAsWritten()
    {
        string file = Path.GetTempFileName();
        File.WriteAllLines(file, new[] { "key,text", "sum,1+1=2 café" });
        try
        {
            Assert.Equal("1+1=2 café", new CSV().ToArray(file)[1, 1]);
        }
        finally
        {
            File.Delete(file);
        }
    }
}
