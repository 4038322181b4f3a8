/*
 * Offers to send a log file to a web service. The link opens LogDisplay on the same file. Send
 * calls BeginSubmitLog, SubmitDbVersion, one SubmitLogLine per chunk, and then EndSubmitLog, and
 * the form closes afterwards.
 */
using System;
using System.Windows.Forms;
using System.IO;
using LorriTo.Globals;

namespace LogSubmitter
{
    public partial class LogSubmitterForm : Form
    {
        /// <summary>
        /// Read once per process from the app setting, with a built-in fallback when the key is
        /// absent.
        /// </summary>
        protected static readonly string ServiceUrl = System.Configuration.ConfigurationManager.AppSettings["LogSubmitterServiceUrl"] ?? "http://updates.vendor.example/LogSubmitter/Service.asmx";
        /// <summary>
        /// Chunk size in characters. For example, a 12000-character file goes out as 5120, 5120 and
        /// 1760.
        /// </summary>
        protected const int PACKETSIZE = 5120;
        protected short m_dbVersion;
        protected string m_fileName;

        public LogSubmitterForm(short dbVersion, string fileName)
        {
            m_dbVersion = dbVersion;
            m_fileName = fileName;

            InitializeComponent();
        }

        private void displayLogLinkLabel_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            LogDisplay display = new LogDisplay(m_fileName);
            display.ShowDialog();
        }

        private void sendButton_Click(object sender, EventArgs e)
        {
            Cursor orgCursor = Cursor.Current;
            Cursor.Current = Cursors.WaitCursor;

            try
            {
                Service service = new Service();
                service.Url = ServiceUrl;
                // Lets cookies set by the server be sent back on the later calls made through this
                // same object.
                service.CookieContainer = new System.Net.CookieContainer();

                // If the server answers false, nothing more is sent and the form still closes.
                if (service.BeginSubmitLog())
                {
                    service.SubmitDbVersion(m_dbVersion);

                    StreamReader stream = new StreamReader(m_fileName);
                    int charsRead = 0;
                    char[] buffer = new char[PACKETSIZE];

                    while ((charsRead = stream.Read(buffer, 0, PACKETSIZE)) > 0)
                    {
                        // Chunks are cut by character count, not at line breaks, so one call may
                        // hold part of a line or several lines.
                        service.SubmitLogLine(new string(buffer, 0, charsRead));
                    }

                    service.EndSubmitLog();
                }
            }
            catch (Exception)
            {
            }
            finally
            {
                // Runs on success, failure or refusal alike, because any exception was swallowed
                // above.
                Cursor.Current = orgCursor;
                this.Close();
            }
        }

        private void cancelButton_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            SimplyConstants.ReplaceAllSimplyTags(this);
        }
    }
}
