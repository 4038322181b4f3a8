using System;


using Sage.DALRONO.RALNONO.Framework.BusinessLogic;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
    /// <summary>
    /// Details a problem found when attempting to validate a class. Errors compare less than
    /// warnings; within the same result, problems are ordered by <code>Priority</code>.
    /// </summary>
    [Serializable]
    public class ValidationProblem : System.IComparable<ValidationProblem>
    {
        #region Fields

        string m_message = string.Empty;
        ValidationResult m_result;
        [NonSerialized]
        ValidatingComponent m_object;
        string m_propertyName = string.Empty;
        object m_tag;
        private int m_priority;

        #endregion

        #region  Constructors

        public ValidationProblem()
        {
            Initialize();
        }

        /// <summary>
        /// Creates a new instance of <code>ValidationProblem</code>.  This constructor defaults
        /// <code>Tag</code> to null, and <code>Priority</code> to the default priority.
        /// </summary>
        public ValidationProblem(ValidationResult result, ValidatingComponent target, string propertyName, string msg)
        {
            Initialize();
            m_result = result;
            m_propertyName = propertyName;
            m_object = target;
            m_message = msg;
        }

        /// <summary>
        /// Creates a new instance of <code>ValidationProblem</code>
        /// </summary>
        /// <param name="result">The result of the problem validation.</param>
        /// <param name="target">The object with the problem.</param>
        /// <param name="propertyName">The name of the property with the validation problem</param>
        /// <param name="msg">The problem description.</param>
        /// <param name="tag">Any extra information about the specified problem.</param>
        /// <param name="validationPriority">The priority of the problem.</param>
        public ValidationProblem(ValidationResult result, ValidatingComponent target, string propertyName, string msg, object tag, int validationPriority)
        {
            Initialize();
            m_result = result;
            m_propertyName = propertyName;
            m_object = target;
            m_message = msg;
            m_tag = tag;
            m_priority = validationPriority;
        }

        private void Initialize()
        {
            m_priority = 999999999;
        }

        #endregion

        #region Properties

        public bool HadAnError
        {
            get
            {
                return m_result == ValidationResult.Error;
            }
        }

        public bool HadAWarning
        {
            get
            {
                return m_result == ValidationResult.Warning;
            }
        }

        public string Message
        {
            get { return m_message; }
            set { m_message = value; }
        }

        public string PropertyName
        {
            get { return m_propertyName; }
            set { m_propertyName = value; }
        }

        public ValidatingComponent Object
        {
            get
            {
                return m_object;
            }
            set
            {
                m_object = value;
            }
        }

        public ValidationResult Result
        {
            get
            {
                return m_result;
            }

            set
            {
                m_result = value;
            }
        }

        public object Tag
        {
            get { return m_tag; }
            set { m_tag = value; }
        }

        public int Priority
        {
            get
            {
                return m_priority;
            }
            set
            {
                m_priority = value;
            }
        }

        #endregion

        #region IComparable<ValidationProblem> Members

        int IComparable<ValidationProblem>.CompareTo(ValidationProblem other)
        {
            long thisSecondaryColumn = HadAnError ? 0 : 4294967296L;
            thisSecondaryColumn += Convert.ToInt64(this.Priority);

            long thatSecondaryColumn = other.HadAnError ? 0 : 4294967296L;
            thatSecondaryColumn += Convert.ToInt64(other.Priority);

            if (thisSecondaryColumn == thatSecondaryColumn)
            {
                return 0;
            }

            return thisSecondaryColumn - thatSecondaryColumn <= 0 ? -1 : 1;

        }

        #endregion
    }
}
