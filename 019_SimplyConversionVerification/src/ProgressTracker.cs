using System;
using System.Collections.Generic;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Tracks the progress of nested tasks: each AddProgress opens a level with a name and a number of steps,
    /// RemoveProgress closes it. An attached progress bar shows the levels.
    /// </summary>
    internal class ProgressTracker
    {
        private class ProgressLevel
        {
            public string Name;
            public int Current;
            public int Max;
            public bool ShowCancel;
        }

        private List<ProgressLevel> m_levels;
        private IProgressBar m_progressBar;

        public ProgressTracker()
        {
            m_levels = new List<ProgressLevel>();
            m_progressBar = null;
        }

        /// <summary>
        /// Number of open levels
        /// </summary>
        public int LevelCount
        {
            get { return m_levels.Count; }
        }

        public string GetProgressName(int level)
        {
            return m_levels[level].Name;
        }

        public int GetProgressCount(int level)
        {
            return m_levels[level].Current;
        }

        public int GetProgressMax(int level)
        {
            return m_levels[level].Max;
        }

        public bool GetShowCancel(int level)
        {
            return m_levels[level].ShowCancel;
        }

        public void AttachDialog(IProgressBar progressBar)
        {
            m_progressBar = progressBar;
            m_progressBar.SetTracker(this);
        }

        public void StartProgress()
        {
            if (m_progressBar != null)
            {
                m_progressBar.Show();
                m_progressBar.TrackerUpdateProgressBars();
                m_progressBar.Update();
            }
        }

        public void EndProgress()
        {
            if (m_progressBar != null)
            {
                m_progressBar.CloseProgress();
                m_progressBar = null;
            }
        }

        /// <summary>
        /// Opens a level of progress
        /// </summary>
        public void AddProgress(string name, int max, bool showCancel)
        {
            ProgressLevel level = new ProgressLevel();
            level.Name = name;
            level.Current = 0;
            level.Max = Math.Max(0, max);
            level.ShowCancel = showCancel;
            m_levels.Add(level);
            if (m_progressBar != null)
            {
                m_progressBar.TrackerUpdateProgressBars();
                m_progressBar.Update();
            }
        }

        /// <summary>
        /// Closes the innermost level of progress
        /// </summary>
        public void RemoveProgress()
        {
            if (m_levels.Count > 0)
            {
                m_levels.RemoveAt(m_levels.Count - 1);
                if (m_progressBar != null)
                {
                    m_progressBar.TrackerUpdateProgressBars();
                    m_progressBar.Update();
                }
            }
        }

        /// <summary>
        /// Advances the innermost level by count steps
        /// </summary>
        public void UpdateProgress(int count)
        {
            ProgressLevel level = Current;
            if (level != null)
            {
                level.Current = Math.Min(level.Max, level.Current + count);
                if (m_progressBar != null)
                {
                    m_progressBar.TrackerUpdateCurrentCount();
                    m_progressBar.Update();
                }
            }
        }

        /// <summary>
        /// Takes count steps off the maximum of the innermost level, for steps that will not be done
        /// </summary>
        public void UpdateProgressMax(int count)
        {
            ProgressLevel level = Current;
            if (level != null)
            {
                level.Max = Math.Max(level.Current, level.Max - count);
                if (m_progressBar != null)
                {
                    m_progressBar.TrackerUpdateMaxCount();
                    m_progressBar.Update();
                }
            }
        }

        /// <summary>
        /// Renames the innermost level
        /// </summary>
        public void UpdateProgressName(string name)
        {
            ProgressLevel level = Current;
            if (level != null)
            {
                level.Name = name;
                if (m_progressBar != null)
                {
                    m_progressBar.TrackerUpdateProgressName();
                    m_progressBar.Update();
                }
            }
        }

        private ProgressLevel Current
        {
            get { return (m_levels.Count > 0) ? m_levels[m_levels.Count - 1] : null; }
        }
    }
}
