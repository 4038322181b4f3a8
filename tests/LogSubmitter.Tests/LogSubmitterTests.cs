using System;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using LogSubmitter;
using SimplyTools.Tests;
using simupload;
using Xunit;

namespace LogSubmitter.Tests
{
    /// <summary>
    /// Once a web service client has loaded Mono's System.Web into a test's AppDomain, appSettings come
    /// from System.Web's own configuration: the clients read their service addresses before that.
    /// </summary>
    internal static class ClientSettings
    {
        public static void ReadFirst()
        {
            RuntimeHelpers.RunClassConstructor(typeof(LogSubmitterForm).TypeHandle);
            RuntimeHelpers.RunClassConstructor(typeof(SimUploadClient).TypeHandle);
        }
    }

    public class LogSubmitterTests : IDisposable
    {
        private readonly string m_folder = Path.Combine(Path.GetTempPath(), "LogSubmitterTests." + Guid.NewGuid().ToString("N"));
        private readonly SubmitterService.SubmitterService m_service;

        public LogSubmitterTests()
        {
            ClientSettings.ReadFirst();
            m_service = new SubmitterService.SubmitterService("http://127.0.0.1:29211/LogSubmitterWebService/", Path.Combine(m_folder, "store"));
            m_service.Start();
        }

        public void Dispose()
        {
            m_service.Dispose();
            Directory.Delete(m_folder, true);
        }

        private string WriteLog(string text)
        {
            string file = Path.Combine(m_folder, "error.log");
            File.WriteAllText(file, text);
            return file;
        }

        [Fact]
        public void Send_UploadsTheDbVersionAndTheLogInLinesOf5120Characters()
        {
            string log = new string('a', 5120) + new string('b', 5120) + "end of log";
            using (LogSubmitterForm form = new LogSubmitterForm(19, WriteLog(log)))
            {
                Reflect.Call(form, "sendButton_Click", null, EventArgs.Empty);
            }

            SubmitterService.Upload upload = Assert.Single(m_service.Received);
            Assert.Equal((short)19, upload.DbVersion);
            Assert.Equal(new[] { 5120, 5120, 10 }, upload.Lines.Select(line => line.Length));
            Assert.Equal(log, string.Concat(upload.Lines));
        }

        [Fact]
        public void Send_WhenTheServiceCannotBeReached_SendsNothingAndDoesNotThrow()
        {
            m_service.Dispose();
            using (LogSubmitterForm form = new LogSubmitterForm(19, WriteLog("a line")))
            {
                Reflect.Call(form, "sendButton_Click", null, EventArgs.Empty);
            }
            Assert.Empty(m_service.Received);
        }

        [Fact]
        public void DisplayLog_ShowsTheLinesOfTheFile()
        {
            using (LogDisplay display = new LogDisplay(WriteLog("first line\nsecond line\n")))
            {
                Reflect.Call(display, "LogSubmitter_Load", null, EventArgs.Empty);
                Assert.Equal(new[] { "first line", "second line" }, Reflect.Field<TextBox>(display, "logTextBox").Lines);
            }
        }
    }
}
