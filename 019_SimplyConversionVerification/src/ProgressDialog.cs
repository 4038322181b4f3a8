using System;
using System.Drawing;
using System.Windows.Forms;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Shows the outer levels of a progress tracker, one name and bar each
    /// </summary>
    internal class ProgressDialog : Form, IProgressBar
    {
        private ProgressTracker m_tracker;
        private Label[] m_labels;
        private ProgressBar[] m_bars;

        public ProgressDialog(Form ownerWindow, string title, int numLevels, bool showCancel)
        {
            Owner = ownerWindow;
            Text = title;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = (ownerWindow != null) ? FormStartPosition.CenterParent : FormStartPosition.CenterScreen;
            MaximizeBox = false;
            MinimizeBox = false;
            ControlBox = showCancel;
            ClientSize = new Size(400, 20 + numLevels * 50);

            m_labels = new Label[numLevels];
            m_bars = new ProgressBar[numLevels];
            for (int i = 0; i < numLevels; i++)
            {
                m_labels[i] = new Label();
                m_labels[i].SetBounds(12, 12 + i * 50, 376, 16);
                m_bars[i] = new ProgressBar();
                m_bars[i].SetBounds(12, 30 + i * 50, 376, 18);
                Controls.Add(m_labels[i]);
                Controls.Add(m_bars[i]);
            }
        }

        public void SetTracker(ProgressTracker tracker)
        {
            m_tracker = tracker;
        }

        public void CloseProgress()
        {
            Close();
        }

        public void TrackerUpdateProgressBars()
        {
            TrackerUpdateProgressName();
            TrackerUpdateMaxCount();
            TrackerUpdateCurrentCount();
        }

        public void TrackerUpdateProgressName()
        {
            for (int i = 0; i < m_labels.Length; i++)
            {
                m_labels[i].Text = (m_tracker != null && i < m_tracker.LevelCount) ? m_tracker.GetProgressName(i) : "";
            }
        }

        public void TrackerUpdateCurrentCount()
        {
            for (int i = 0; i < m_bars.Length; i++)
            {
                m_bars[i].Value = (m_tracker != null && i < m_tracker.LevelCount) ? Math.Min(m_bars[i].Maximum, m_tracker.GetProgressCount(i)) : 0;
            }
        }

        public void TrackerUpdateMaxCount()
        {
            for (int i = 0; i < m_bars.Length; i++)
            {
                int max = (m_tracker != null && i < m_tracker.LevelCount) ? m_tracker.GetProgressMax(i) : 0;
                m_bars[i].Value = Math.Min(m_bars[i].Value, max);
                m_bars[i].Maximum = max;
            }
        }

        void IProgressBar.Update()
        {
            Update();
            Application.DoEvents();
        }
    }
}
