using System;
using System.Globalization;
using Sage.DALRONO.RALNONO.Framework.UI.Controls;
using Xunit;

namespace FrameworkUI.Tests
{
    public class ParserTests
    {
        private static readonly CultureInfo s_us = new CultureInfo("en-US");

        // a valid text parses to its value, one out of the type's range and a malformed one do not
        private static void Check<T>(ISageParser<T> parser, string valid, T expected, string outOfRange, string malformed)
            where T : struct, IComparable<T>
        {
            T? value;
            Assert.Equal(expected, parser.Parse(valid, s_us));
            Assert.True(parser.TryParse(valid, s_us, out value));
            Assert.Equal(expected, value);
            Assert.False(parser.TryParse(outOfRange, s_us, out value));
            Assert.Null(value);
            Assert.False(parser.TryParse(malformed, s_us, out value));
            Assert.ThrowsAny<Exception>(() => parser.Parse(outOfRange, s_us));
            Assert.Throws<FormatException>(() => parser.Parse(malformed, s_us));
        }

        [Fact]
        public void DecimalParser()
        {
            Check<decimal>(new SageDecimalParser(), "-1,234.56", -1234.56m, "99999999999999999999999999999999", "12x5");
            Assert.Equal("$1,234.50", new SageDecimalParser().Format("C", 1234.5m, s_us));
        }

        [Fact]
        public void Int16Parser()
        {
            Check<short>(new SageInt16Parser(), "-32768", short.MinValue, "32768", "1.5.");
        }

        [Fact]
        public void Int32Parser()
        {
            Check<int>(new SageInt32Parser(), "2147483647", int.MaxValue, "2147483648", "seven");
        }

        [Fact]
        public void Int64Parser()
        {
            Check<long>(new SageInt64Parser(), "-9223372036854775808", long.MinValue, "9223372036854775808", "--1");
        }

        [Fact]
        public void UInt16Parser()
        {
            Check<ushort>(new SageUInt16Parser(), "65535", ushort.MaxValue, "65536", "1e");
        }

        [Fact]
        public void UInt32Parser()
        {
            Check<uint>(new SageUInt32Parser(), "4294967295", uint.MaxValue, "-1", "0x10");
        }

        [Fact]
        public void UInt64Parser()
        {
            Check<ulong>(new SageUInt64Parser(), "18446744073709551615", ulong.MaxValue, "18446744073709551616", "1 2");
        }

        [Fact]
        public void DateParser()
        {
            Check<DateTime>(new SageDateParser(), "3/15/2024", new DateTime(2024, 3, 15), "2/30/2024", "tomorrow");
            // digits only: the separators are put in
            Assert.Equal(new DateTime(2024, 3, 15), new SageDateParser().Parse("03152024", s_us));
            // nothing is no date, and no error
            DateTime? value;
            Assert.True(new SageDateParser().TryParse("", s_us, out value));
            Assert.Null(value);
            Assert.Equal("", new SageDateParser().Format("d", null, s_us));
        }
    }
}
