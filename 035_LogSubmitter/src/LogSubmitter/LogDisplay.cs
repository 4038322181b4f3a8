/*
 * Shows a log file read-only in a dialog. The constructor keeps the path, the Load handler reads
 * the file into the text box, and OnLoad then rewrites tagged text in every control.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using LorriTo.Globals;

namespace LogSubmitter
{
    public partial class LogDisplay : Form
    {
        protected string m_fileName;

        public LogDisplay(string fileName)
        {
            m_fileName = fileName;
            InitializeComponent();
        }

        private void LogSubmitter_Load(object sender, EventArgs e)
        {
            try
            {
                // An IOException, such as a missing file, leaves the box empty, and the dialog
                // still opens.
                StreamReader stream = new StreamReader(m_fileName);

                List<string> logLines = new List<string>();
                string line = stream.ReadLine();

                while (line != null)
                {
                    logLines.Add(line);
                    line = stream.ReadLine();
                }

                logTextBox.Lines = logLines.ToArray();
                stream.Close();
                // Puts the caret at the start with nothing selected.
                logTextBox.Select(0, 0);
            }
            catch (IOException)
            {
            }
        }

        private void closeButton_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void submitButton_Click(object sender, EventArgs e)
        {
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            // base.OnLoad has already raised Load, so the log text is in the box and goes through
            // tag replacement too.
            SimplyConstants.ReplaceAllSimplyTags(this);
        }
    }
}
