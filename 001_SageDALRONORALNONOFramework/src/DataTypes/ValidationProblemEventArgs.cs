using System;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
    /// <summary>
    /// The arguments for an event that triggers after a <see cref="Entity"/> triggers a problem.
    /// </summary>
    public sealed class ValidationProblemEventArgs : EventArgs
    {
        private readonly ValidatingComponent m_targetObject;
        private readonly string m_propertyName;
        private readonly ValidatingComponent m_objectAfterPropertyIsSet;
        private ValidationProblemList m_problemList;
        private ValidationProblem m_problem;
        private bool m_CancelProblem;


        /// <summary>
        /// Constructs the event arguments.
        /// </summary>
        /// <param name="targetObject">The object that triggered the problem.</param>
        /// <param name="propertyName">The property that triggered the problem.</param>
        /// <param name="objectAfterPropertyIsSet">The object's value after the property has been set.</param>
        /// <param name="problemList">The collection of problems that the object contains.</param>
        /// <param name="problem">The problem that was added to problemList.</param>
        public ValidationProblemEventArgs(ValidatingComponent targetObject, string propertyName,
            ValidatingComponent objectAfterPropertyIsSet, ValidationProblemList problemList, ValidationProblem problem)
        {
            m_targetObject = targetObject;
            m_propertyName = propertyName;
            m_objectAfterPropertyIsSet = objectAfterPropertyIsSet;
            m_problemList = problemList;
            m_problem = problem;
            m_CancelProblem = false;
        }

        /// <summary>
        /// The object the value was set on (may be different than ObjectAfterPropertyIsSet if
        /// class has routing properties.)
        /// </summary>
        public ValidatingComponent TargetObject
        {
            get { return m_targetObject; }
        }
        /// <summary>
        /// The name of the property that caused the problem.
        /// </summary>
        public string PropertyName
        {
            get { return m_propertyName; }
        }
        /// <summary>
        /// The value of the entity after the property has been set.
        /// </summary>
        public ValidatingComponent ObjectAfterPropertyIsSet
        {
            get { return m_objectAfterPropertyIsSet; }
        }
        /// <summary>
        /// The full collection of problems found in the entity.
        /// </summary>
        public ValidationProblemList ProblemList
        {
            get { return m_problemList; }
        }
        /// <summary>
        /// The specific problem triggered by setting the property.
        /// </summary>
        public ValidationProblem Problem
        {
            get { return m_problem; }
        }
        /// <summary>
        /// If true, the problem being reported should not be added to the ProblemList.
        /// </summary>
        public bool CancelProblem
        {
            get { return m_CancelProblem; }
            set { m_CancelProblem = value; }
        }
    }
}
