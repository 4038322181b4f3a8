using System;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// Carries the entity, property and conflicting values of a failed property merge.
	/// </summary>
	public class MergePropertyException : DatabaseException
	{
		public string EntityName;
		public string PropertyName;
		public object ChangedPropValue;
		public object ConflictPropValue;

		public MergePropertyException(string entityName, string propName, object changedValue, object conflictValue)
			: base(String.Empty)
		{
			this.EntityName = entityName;
			this.PropertyName = propName;
			this.ChangedPropValue = changedValue;
			this.ConflictPropValue = conflictValue;
		}
	}
}
