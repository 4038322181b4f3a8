using System;
using System.IO;
using System.Linq;
using LorriTo.Globals;
using Microsoft.Win32;
using simupload;
using SimplyTools.Tests;
using Xunit;

namespace LogSubmitter.Tests
{
    public class SimUploadTests : IDisposable
    {
        private const string Year = "SimUploadTests";
        private const string Country = "1";
        private readonly string m_folder = Path.Combine(Path.GetTempPath(), "SimUploadTests." + Guid.NewGuid().ToString("N"));
        private readonly SubmitterService.SubmitterService m_service;
        private readonly string m_keyPath;

        public SimUploadTests()
        {
            ClientSettings.ReadFirst();
            Directory.CreateDirectory(m_folder);
            m_service = new SubmitterService.SubmitterService("http://127.0.0.1:29212/HelpTrackingWebService/", Path.Combine(m_folder, "store"));
            m_service.Start();
            // the key the program reads: the product's registry key, for the year and country given
            string userKey = string.Format(SimplyConstants.ReplaceSimplyTags(SimplyConstants.REGISTRY_LANGUAGE_KEY), Year, Country);
            m_keyPath = userKey.Substring(@"HKEY_CURRENT_USER\".Length);
        }

        public void Dispose()
        {
            m_service.Dispose();
            Registry.CurrentUser.DeleteSubKeyTree(m_keyPath, false);
            Directory.Delete(m_folder, true);
        }

        private void SetRegistry(string currentFile, string daysOff)
        {
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(m_keyPath))
            {
                key.SetValue("ctrackdata", currentFile);
                key.SetValue("HTDaysOff", daysOff);
            }
        }

        private string DaysOff()
        {
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(m_keyPath))
            {
                return (string)key.GetValue("HTDaysOff");
            }
        }

        private byte[] WriteFile(string ext)
        {
            byte[] data = Enumerable.Range(0, 40).Select(i => (byte)(i * ext.Length + ext[2])).ToArray();
            File.WriteAllBytes(Path.Combine(m_folder, "ctrackdata." + ext), data);
            return data;
        }

        [Fact]
        public void Upload_SendsAndDeletesEachFileButTheCurrentOne()
        {
            SetRegistry("001", "12");
            byte[] first = WriteFile("000");
            WriteFile("001");
            byte[] last = WriteFile("017");

            new SimUploadClient(m_folder, Year, Country);

            Assert.Equal(new[] { "ctrackdata.001" }, Directory.GetFiles(m_folder).Select(Path.GetFileName));
            Assert.Equal(new[] { first, last }, m_service.Received.Select(upload => Convert.FromBase64String(Assert.Single(upload.Lines))));
            Assert.Equal("0", DaysOff());
        }

        [Fact]
        public void Upload_WhenTheServiceCannotBeReached_KeepsTheFilesAndTheDaysOff()
        {
            m_service.Dispose();
            SetRegistry("001", "12");
            WriteFile("000");

            new SimUploadClient(m_folder, Year, Country);

            Assert.True(File.Exists(Path.Combine(m_folder, "ctrackdata.000")));
            Assert.Equal("12", DaysOff());
        }

        [Fact]
        public void Upload_WithoutTheRegistryKey_SendsNothing()
        {
            WriteFile("000");

            new SimUploadClient(m_folder, Year, Country);

            Assert.True(File.Exists(Path.Combine(m_folder, "ctrackdata.000")));
            Assert.Empty(m_service.Received);
        }
    }
}
