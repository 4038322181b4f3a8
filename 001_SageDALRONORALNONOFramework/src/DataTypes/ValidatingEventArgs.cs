using System;

using Sage.DALRONO.RALNONO.Framework.BusinessLogic;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
    /// <summary>
    /// The event handler signature for a general validating event
    /// </summary>
    public delegate void ValidatingEventHandler(object sender, ValidatingEventArgs e);

    [System.Diagnostics.CodeAnalysis.SuppressMessage("Naming", "CA1710:IdentifiersShouldHaveCorrectSuffix")]
    public sealed class ValidatingEventArgs : EventArgs
    {
        #region Fields

        private readonly ValidatingComponent m_targetObject;
        private ValidationProblemList m_problemList;

        #endregion

        #region Constructors

        /// <summary>
        /// Creates the event arguments for the object being validated
        /// </summary>
        /// <param name="targetObject"></param>
        /// <param name="problemList"></param>
        public ValidatingEventArgs(ValidatingComponent targetObject, ValidationProblemList problemList)
        {
            m_targetObject = targetObject;
            m_problemList = problemList;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Returns the instance of the object that is being 
        /// validated.
        /// </summary>
        public ValidatingComponent TargetObject
        {
            get { return m_targetObject; }
        }

        public ValidationProblemList ProblemList
        {
            get { return m_problemList; }
        }

        #endregion
    }
}
