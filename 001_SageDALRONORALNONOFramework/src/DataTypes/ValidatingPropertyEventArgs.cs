using System;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// Arguments for an event that occurs after a property value has been assigned.
	/// </summary>
	public sealed class ValidatingPropertyEventArgs : EventArgs
	{
		private readonly ValidatingComponent m_targetObject;
		private readonly string m_propertyName;
        private readonly ValidatingComponent m_objectAfterPropertyIsSet;
		private ValidationProblemList m_problemList;

        /// <summary>
        /// Constructs the event arguments.
        /// </summary>
        /// <param name="targetObject">The object where the property was set.</param>
        /// <param name="propertyName">The name of the property that was set.</param>
        /// <param name="objectAfterPropertyIsSet">The object's value after the property was set.</param>
        /// <param name="problemList">The list of problems created on the property.</param>
		public ValidatingPropertyEventArgs(ValidatingComponent targetObject, string propertyName,
            ValidatingComponent objectAfterPropertyIsSet, ValidationProblemList problemList)
		{
			m_targetObject = targetObject;
			m_propertyName = propertyName;
            m_objectAfterPropertyIsSet = objectAfterPropertyIsSet;
			m_problemList = problemList;
		}
        /// <summary>
        /// The object the value was set on (may be different than <see cref="ObjectAfterPropertyIsSet"/> if
        /// class has routing properties).
        /// </summary>
		public ValidatingComponent TargetObject
		{
			get { return m_targetObject; }
		}
        /// <summary>
        /// The name of the property that is to be set or is currently being set.
        /// </summary>
		public string PropertyName
		{
			get { return m_propertyName; }
		}
        /// <summary>
        /// The value of the object after the property value has been set.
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
	}
}
