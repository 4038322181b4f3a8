using Sage.DALRONO.RALNONO.Framework.DataTypes;
using Xunit;

public class FixedDecimalTests
{
    [Fact]
    public void ValuesAreRoundedToTheirPrecisionAndArithmeticWorksOnTheRoundedValues()
    {
        Currency price = 10.005m;            // banker's rounding of decimal.Round: 10.00
        Quantity qty = (Quantity)2.499;      // 2.50
        UnitPrice unit = "3.14159";          // 3.14

        Assert.Equal(10.00m, (decimal)price);
        Assert.Equal(2.50m, (decimal)qty);
        Assert.Equal(3.14m, (decimal)unit);
        Assert.Equal(25.00m, price * qty);
        Assert.Equal(6.86m, price - unit);
        Assert.Equal(3, (int)unit);
    }

    [Fact]
    public void ComparisonAndEqualityUseTheValueNotTheReference()
    {
        Currency a = 1.50m, b = 1.50m, c = 2m;
        Assert.True(a == b);
        Assert.True(a.Equals(1.50m));
        Assert.True(a < c && c >= b);
        Assert.False(a == null);
        Assert.True((Currency)null == null);
    }

    [Fact]
    public void EqualValuesAreOneKey()
    {
        System.Collections.Generic.HashSet<Currency> set = new System.Collections.Generic.HashSet<Currency> { 1.50m, 1.5m };
        Assert.Single(set);
        Assert.Contains((Currency)1.50m, set);
    }

    [Fact]
    public void APrecisionChangeAppliesToNewValues()
    {
        int old = Quantity.QuantityPrecision;
        try
        {
            Quantity.QuantityPrecision = 4;
            Assert.Equal(1.2346m, (decimal)new Quantity(1.23456m));
            Assert.Equal(4, new Quantity(1m).Precision);
        }
        finally
        {
            Quantity.QuantityPrecision = old;
        }
    }

    [Fact]
    public void AMalformedStringIsRefused()
    {
        Assert.Throws<System.FormatException>(() => { Currency c = "12,x"; });
    }
}
