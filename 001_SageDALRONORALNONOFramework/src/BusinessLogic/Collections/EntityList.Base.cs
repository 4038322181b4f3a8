namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic.Collections
{
	/// <summary>
	/// The non-generic base of every <see cref="EntityList{T}"/>: what the <see cref="TransactionManager"/>
	/// calls on the lists subscribed to a transaction.
	/// </summary>
	public abstract class EntityList
	{
		/// <summary>
		/// Invoked when the list is successfully saved to a Database.
		/// </summary>
		public abstract void AcceptChanges();

		/// <summary>
		/// Invoked when the list is not saved to a Database.
		/// </summary>
		public abstract void RejectChanges();
	}
}
