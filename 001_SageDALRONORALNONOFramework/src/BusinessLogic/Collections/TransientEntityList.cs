using System.Collections.Generic;
using Sage.DALRONO.RALNONO.Framework.Common.Collections;
using Sage.DALRONO.RALNONO.Framework.DataAccess;

namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic.Collections
{
	/// <summary>
    /// EntityList for fetching transient objects
	/// </summary>
	/// <typeparam name="T"></typeparam>
	public abstract class TransientEntityList<T> : BasicList<T>
	{
		/// <summary>
		/// Transforms a DHO to an Entity
		/// </summary>
		/// <param name="dho"></param>
		/// <returns></returns>
		protected abstract T TransformDHO(TransientDHO dho);

		/// <summary>
		/// Transforms DHO list to Entity list.
		/// </summary>
		protected void TransformDHOList(List<TransientDHO> dhoList)
		{
			Clear();
			foreach (TransientDHO dho in dhoList)
			{
				T entity = TransformDHO(dho);
				Add(entity);
			}
		}
	}

}
