using System.Linq;
using log4net.Appender;
using Sage.DALRONO.RALNONO.Framework.Common;
using Xunit;

namespace Framework.Tests
{
    [Collection("db")]
    public class LoggerTests
    {
        [Fact]
        public void WritesOnlyTheConfiguredCategories()
        {
            Assert.True(Logger.IsConfigFilePresent);
            Assert.True(Logger.IsCategoryEnabled(LogCategory.Business));
            Assert.True(Logger.IsCategoryEnabled(LogCategory.Validation));
            Assert.False(Logger.IsCategoryEnabled(LogCategory.Database));

            MemoryAppender memory = log4net.LogManager.GetRepository().GetAppenders().OfType<MemoryAppender>().Single();
            memory.Clear();
            Logger log = new Logger(typeof(LoggerTests));
            log.InfoFormat(LogCategory.Business, "business {0}", 1);
            log.Info(LogCategory.Database, "database");
            log.Debug(LogCategory.Business, "below the level");

            Assert.Equal(new[] { "business 1" }, memory.GetEvents().Select(e => e.RenderedMessage));
        }
    }
}
