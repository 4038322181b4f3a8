using System.Collections.Generic;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// An index of a database table, with the columns it covers in order
    /// </summary>
    internal class DbTableConstraint
    {
        private string m_constraintName;
        private bool m_isUnique;
        private bool m_isPrimary;
        private List<string> m_columns;

        public DbTableConstraint(string constraintName, bool isUnique, bool isPrimary)
        {
            m_constraintName = constraintName;
            m_isUnique = isUnique;
            m_isPrimary = isPrimary;
            m_columns = new List<string>();
        }

        public string ConstraintName
        {
            get { return m_constraintName; }
        }

        public bool IsUnique
        {
            get { return m_isUnique; }
        }

        public bool IsPrimary
        {
            get { return m_isPrimary; }
        }

        public List<string> Columns
        {
            get { return m_columns; }
        }
    }
}
