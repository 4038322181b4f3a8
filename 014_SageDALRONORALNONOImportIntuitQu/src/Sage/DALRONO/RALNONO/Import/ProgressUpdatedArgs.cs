using System;

namespace Sage.DALRONO.RALNONO.Import
{
    /// <summary>
    /// Progress of an entity's import: how many of its records are read so far.
    /// </summary>
    public class ProgressUpdatedArgs : EventArgs
    {
        private string m_entityName;
        private int m_current;
        private int m_total;

        public ProgressUpdatedArgs(string entityName, int current, int total)
        {
            m_entityName = entityName;
            m_current = current;
            m_total = total;
        }

        public string EntityName
        {
            get { return m_entityName; }
        }

        public int Current
        {
            get { return m_current; }
        }

        public int Total
        {
            get { return m_total; }
        }
    }
}
