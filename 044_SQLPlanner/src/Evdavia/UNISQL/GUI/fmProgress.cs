using System;
using System.Drawing;
using System.Windows.Forms;

namespace Evdavia.UNISQL.GUI
{
    /// <summary>
    /// The progress window that SQLExecuter shows while it executes interactively: a description of
    /// the current step, a progress bar for the rows copied into the worker database, and a Cancel button.
    /// The work runs on the caller's thread, so each update lets the window repaint and take the Cancel click.
    /// </summary>
    public class fmProgress : Form
    {
        private Label lblDescription;
        private ProgressBar pbProgress;
        private Button btnCancel;

        public bool Cancelled { get; private set; }

        public fmProgress(string title, string description, bool innerProgress)
        {
            InitializeComponent();
            this.Text = title;
            lblDescription.Text = description;
            pbProgress.Visible = innerProgress;
        }

        private void InitializeComponent()
        {
            lblDescription = new Label();
            pbProgress = new ProgressBar();
            btnCancel = new Button();
            SuspendLayout();

            lblDescription.AutoEllipsis = true;
            lblDescription.Location = new Point(12, 12);
            lblDescription.Size = new Size(376, 20);

            pbProgress.Location = new Point(12, 40);
            pbProgress.Size = new Size(376, 18);

            btnCancel.Text = "Cancel";
            btnCancel.Location = new Point(313, 68);
            btnCancel.Size = new Size(75, 23);
            btnCancel.Visible = false;
            btnCancel.Click += new EventHandler(btnCancel_Click);

            ClientSize = new Size(400, 100);
            Controls.Add(lblDescription);
            Controls.Add(pbProgress);
            Controls.Add(btnCancel);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ControlBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterScreen;
            TopMost = true;
            ResumeLayout(false);
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Cancelled = true;
            btnCancel.Enabled = false;
        }

        public void UpdateDescription(string description)
        {
            lblDescription.Text = description;
            Refresh();
            Application.DoEvents();
        }

        public void ShowProgress(int percent)
        {
            pbProgress.Value = Math.Max(pbProgress.Minimum, Math.Min(pbProgress.Maximum, percent));
            pbProgress.Visible = true;
            Application.DoEvents();
        }

        public void HideProgress()
        {
            pbProgress.Visible = false;
        }

        public void ShowCancel()
        {
            btnCancel.Visible = true;
            Application.DoEvents();
        }

        public void HideCancel()
        {
            btnCancel.Visible = false;
        }
    }
}
