/*
 * Keeps validation problems sorted: every insert re-sorts by ValidationProblem's comparison, so
 * errors come before other results and lower Priority values come first within each group.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
    [Serializable]
    public sealed class ValidationProblemList : IEnumerable
    {
        private List<ValidationProblem> m_list;

        /// <summary>
        /// Creates a new instance of <code>ValidationProblemList</code>.
        /// </summary>
        public ValidationProblemList()
        {
            m_list = new List<ValidationProblem>();
        }

        public ValidationProblem this[int index]
        {
            get
            {
                return m_list[index];
            }
        }

        public int Count
        {
            get
            {
                return m_list.Count;
            }
        }

        public bool HadAnError
        {
            get
            {
                bool had = false;
                foreach (ValidationProblem problem in m_list)
                {
                    // Scans every entry, and only ValidationResult.Error counts, so warnings,
                    // GenericError and ParseError problems leave this false.
                    had |= problem.Result == ValidationResult.Error;
                }

                return had;
            }
        }

        public bool HadNoErrors
        {
            get
            {
                return !HadAnError;
            }
        }
        public void Add(ValidationProblem problem)
        {
            m_list.Add(problem);
            // List.Sort is not stable, so problems with equal keys may change their relative order
            // between inserts.
            m_list.Sort();
        }

        public void AddRange(ValidationProblemList problemList)
        {
            foreach (ValidationProblem problem in problemList)
            {
                // Adds one item at a time, so the list is re-sorted after each one.
                Add(problem);
            }
        }

        #region IEnumerable Members
        public IEnumerator GetEnumerator()
        {
            return m_list.GetEnumerator();
        }
        #endregion
    }
}
