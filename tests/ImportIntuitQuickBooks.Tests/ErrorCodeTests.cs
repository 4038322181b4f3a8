using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks;
using Xunit;

namespace ImportIntuitQuickBooks.Tests
{
    public class ErrorCodeTests
    {
        [Theory]
        [InlineData(-512, "QuickBooks found an error when parsing the provided XML text stream.")]
        [InlineData(-515, "Could not open the specified QuickBooks company file.")]
        [InlineData(-560, "This application is unable to log into this QuickBooks company file automatically.")]
        [InlineData(-115, "Received error QBERROR_RECORD_BAD_KEY(-115)")]
        [InlineData(-1025, "Received error QBWARNING_RECORDTYPE_DISABLED(-1025)")]
        public void ErrorCodeBecomesItsMessage(int code, string message)
        {
            DalroNexException exception = DalroNexException.ComposeFromErrorCode(code);

            Assert.StartsWith(message, exception.Message);
            Assert.Equal((OfficeQErrorCode)code, exception.ErrorCode);
            Assert.Equal(code, exception.Data["ErrorCode"]);
        }
    }
}
