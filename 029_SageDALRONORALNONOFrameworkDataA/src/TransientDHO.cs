using System;

namespace Sage.DALRONO.RALNONO.Framework.DataAccess
{

	/// <summary>
	/// This is the common ancestor class for all -Transient- DHOs.  
	/// </summary>
	/// <seealso cref="EntityDHO"></seealso>
	/// <example>
	/// <para>
	/// To implement a DHO, the implementing subclass should subclass this 
	/// base DHO.  Typical subclass declaration should follow this 
	/// syntax:
	/// <code>
	/// public class MySubClass : TransientDHO
	/// </code>
	/// </para>
	/// </example>
	[Serializable]
	public abstract class TransientDHO : ICloneable
	{
		/// <summary>
		/// Returns a clone
		/// </summary>
		/// <returns>Cloned DHO</returns>
		public virtual object Clone()
		{
			return MemberwiseClone();
		}
	}
}
