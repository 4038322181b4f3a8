using System.IO;
using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks;
using Xunit;

namespace ImportIntuitQuickBooks.Tests
{
    public class LogTests
    {
        [Fact]
        public void LogFileTakesInformationAndErrorsButDebugOnlyWhenAsked()
        {
            string folder = CompanyFile.NewFolder();
            LogManager.ConfigureLogger(folder, false);
            LogManager.InformationLogger.Info("vendors read");
            LogManager.InformationLogger.Debug("record 7");
            LogManager.InformationLogger.Error("bad date");
            LogManager.DoCleanUp();
            LogManager.ConfigureLogger(folder, true);
            LogManager.InformationLogger.Debug("record 8");
            LogManager.DoCleanUp();

            string log = File.ReadAllText(Path.Combine(folder, LogManager.INTUIT_LOG_FILENAME));

            Assert.Contains("INFO  - vendors read", log);
            Assert.Contains("ERROR - bad date", log);
            Assert.DoesNotContain("record 7", log);
            Assert.Contains("DEBUG - record 8", log);
        }
    }
}
