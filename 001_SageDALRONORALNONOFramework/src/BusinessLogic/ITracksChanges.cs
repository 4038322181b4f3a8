namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
	/// <summary>
	/// Used to track changes. Use this one or as the base for MarkAsNew.
	/// </summary>
	public interface ITracksChanges
	{
		bool TrackChanges { get; set; }

		bool IsModified { get; }

		void ClearChangeList();

		void CopyChangeListFrom(ITracksChanges source);

		bool HasPropertyChanged(string propertyName);

		/// <summary>
		/// Mark as dirty for the next save call. Prior, an entity was dirty if any change tracked value was different
		/// then what it was when entity was Read or Saved. Developers need more control in some cases.
		/// </summary>
		void MarkAsDirty();

		void PrePropertySet(string propertyName, object currentValue, object value);

		void PostPropertySet(string propertyName, object changedValue);

		/// <summary>
		/// Called in PreProperty Set to perform any validation of rules relating to whether or not
		/// a property can be set. Thus, for example, a read-only property would override this and 
		/// throw an error if called with the RW ctor. As another example, if a property is considered
		/// read only from the user interface, but it can be set under very specific circumstances (like
		/// by the framework), then this method can be used to allow for that.
		/// </summary>
		void ValidateForPropertySet(string propertyName, object value);
	}
}
