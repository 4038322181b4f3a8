using System;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// Base class for Sage-specific attributes.
	/// </summary>
	/// <remarks>Derived classes should be marked with the AttributeUsage 
	/// attribute to specify the targets for the custom attribute</remarks>
    public abstract class SageAttribute : Attribute { }
}
