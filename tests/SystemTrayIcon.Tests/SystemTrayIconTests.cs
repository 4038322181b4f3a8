using System;
using System.IO;
using System.Windows.Forms;
using Simply.ConnectionManagerService;
using Simply.SystemTrayIcon;
using SimplyTools.Tests;
using Xunit;

namespace SystemTrayIcon.Tests
{
    public class SystemTrayIconTests : IDisposable
    {
        private readonly SimplyConnStat m_stat;
        private readonly SimplyConnStatDlg m_dlg;

        public SystemTrayIconTests()
        {
            // a new Connection Manager: running, with its default parameters
            if (Directory.Exists("SystemTrayIconTests"))
                Directory.Delete("SystemTrayIconTests", true);
            m_stat = new SimplyConnStat();
            m_dlg = new SimplyConnStatDlg(m_stat, false);
        }

        public void Dispose()
        {
            m_dlg.Dispose();
            m_stat.Dispose();
        }

        private string Text(string label)
        {
            return Reflect.Field<Label>(m_dlg, label).Text;
        }

        private NumericUpDown Number(string name)
        {
            return Reflect.Field<NumericUpDown>(m_dlg, name);
        }

        [Fact]
        public void StatusDialog_ShowsTheServiceFigures_AndOkSavesTheParameters()
        {
            Assert.Equal(ConnectionManagerError.Success, m_stat.PollConnectionManagerStatus());
            m_stat.PollConnectionManagerParameters();
            m_dlg.UpdateDialog(true);

            Assert.Equal("Yes", Text("txtRunningVal"));
            Assert.Equal("Yes", Text("txtSysServiceVal"));
            Assert.Equal("3306", Text("txtPortVal"));
            Assert.Equal(m_stat.TotalConnections.ToString(), Text("txtConnVal"));
            Assert.True(m_stat.TotalConnections >= 0);
            Assert.Equal(56, Number("numBufferSize").Value);
            Assert.Equal(3, Number("numConnAttempts").Value);

            Number("numBufferSize").Value = 200;
            Number("numConnAttempts").Value = 5;
            Reflect.Call(m_dlg, "OkDlg", null, EventArgs.Empty);

            using (SimplyConnStat stat = new SimplyConnStat())
            {
                stat.PollConnectionManagerParameters();
                Assert.Equal(200, stat.BufferSize);
                Assert.Equal(5, stat.ConnectionAttempts);
            }
        }

        [Fact]
        public void Parameters_StayWithinTheirBounds_AndDefaultSetsTheBufferSize()
        {
            NumericUpDown bufferSize = Number("numBufferSize");
            NumericUpDown attempts = Number("numConnAttempts");
            Assert.Equal(new decimal[] { 56, 4000, 1, 10 }, new[] { bufferSize.Minimum, bufferSize.Maximum, attempts.Minimum, attempts.Maximum });
            Assert.Throws<ArgumentOutOfRangeException>(() => bufferSize.Value = 55);
            Assert.Throws<ArgumentOutOfRangeException>(() => attempts.Value = 11);

            bufferSize.Value = 3000;
            Reflect.Call(m_dlg, "DefaultDlg", null, EventArgs.Empty);
            Assert.Equal(56, bufferSize.Value);
        }

        [Fact]
        public void StartStopButton_StopsTheService_ThenStartsItAgain()
        {
            m_stat.PollConnectionManagerStatus();
            m_dlg.UpdateDialog(false);
            Button startStop = Reflect.Field<Button>(m_dlg, "buttonStartStop");
            Assert.Equal("Stop Service", startStop.Text);

            Reflect.Call(m_dlg, "StartStopService", null, EventArgs.Empty);
            Assert.Equal("No", Text("txtRunningVal"));
            Assert.Equal("N/A", Text("txtConnVal"));
            Assert.Equal("Start Service", startStop.Text);

            Reflect.Call(m_dlg, "StartStopService", null, EventArgs.Empty);
            Assert.Equal("Yes", Text("txtRunningVal"));
            Assert.Equal("3306", Text("txtPortVal"));
        }
    }
}
