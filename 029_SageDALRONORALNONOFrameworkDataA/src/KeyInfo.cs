using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace Sage.DALRONO.RALNONO.Framework.DataAccess
{
	/// <summary>
	/// This class defines the custom primary key of the entity.  Typically
	/// it is simply a GUID key, but KeyInfo is generic over any type that
	/// the implementor of the entity wishes
	/// </summary>
	/// <typeparam name="KEY_TYPE">The type of the entity object's primary key.
	/// This is typically either <see cref="Guid">GUID</see> or 
	/// <see cref="System.String">String</see></typeparam>
	[Serializable]
	public class KeyInfo<KEY_TYPE> : KeyInfoBase
	{
		#region Constructors
		
		/// <summary>
		/// Initializes the <see cref="KeyInfo"/> class, setting as a custom
		/// key if it happens to implement the ICustomKey interface instead 
		/// of one of the basic datatypes
		/// </summary>
		/// <param name="value"><see cref="Guid">GUID</see> primary key</param>
		public KeyInfo(KEY_TYPE value)
		{
			m_key = value;

			//make this reference different if it happens to be a custom key type
			//otherwise just leave it as a null reference
			ICustomKey customKey = m_key as ICustomKey;
            if (customKey != null)
                CustomKey = customKey;
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets a value indicating whether this instance has been assigned.
		/// </summary>
		/// <value>
		/// 	<c>true</c> if this instance has been assigned; otherwise, <c>false</c>.
		/// </value>
		public bool HasBeenAssigned
		{
			get { return !(Object.Equals(this.m_key, s_EmptyKey == null ? (object)null : s_EmptyKey.Key)); }
		}

		/// <summary>
		/// Exposes the type of key for this instance
		/// </summary>
		public override Type TypeOfKey
		{
			[DebuggerStepThrough] get { return typeof(KEY_TYPE); }
		}

		/// <summary>
		/// Exposes the key data inside this container object
		/// </summary>
		public KEY_TYPE Key
		{
			[DebuggerStepThrough] get { return m_key; }
		}

		#endregion

		#region public methods
		
		/// <summary>
		/// Determines whether the specified <see cref="System.Object"/> is equal to the current <see cref="System.Object"/>
		/// </summary>
		/// <param name="obj">The <see cref="System.Object"/> to compare with the current <see cref="System.Object"/></param>
		/// <returns>
		/// <c>true</c> if the specified <see cref="System.Object"/> is equal to the current <see cref="System.Object"/>; otherwise, <c>false</c>.
		/// </returns>
		public override bool Equals(Object obj)
		{
			return (this == obj as KeyInfo<KEY_TYPE>);
		}

		/// <summary>
		/// Simple equal operator defined for the content of the two KeyInfo objects
		/// rather than equality of the objects themselves
		/// </summary>
		/// <param name="keyInfo">First object ot compare</param>
		/// <returns>true if both KeyInfo contain the same underlying key value</returns>
		public bool Equals(KeyInfo<KEY_TYPE> keyInfo)
		{
			if(null == keyInfo)
				return false;

			return EqualityComparer<KEY_TYPE>.Default.Equals(
					this.m_key, keyInfo.Key);
		}

		/// <summary>
		/// Serves as a hash function for a particular type.
		/// </summary>
		/// <returns>
		/// A hash code for the current <see cref="T:System.Object"/>.
		/// </returns>
		public override int GetHashCode()
		{
			object o = this.m_key;
			return o.GetHashCode();
		}

		/// <summary>
		/// Returns a <see cref="System.String"/> that represents the current <see cref="System.Object"/>.
		/// </summary>
		/// <returns>
		/// A <see cref="System.String"/> that represents the current <see cref="System.Object"/>.
		/// </returns>
		public override String ToString()
		{
			return m_key.ToString();
		}
		
		/// <summary>
		/// Retrieves an "EmptyKey" which is defined by the <paramref name="defaultValue"/> 
		/// passed on the first call.  
		/// This execution path is how Key Defaulting works for the DataAccess
		/// </summary>
		/// <param name="defaultValue">Default value for the primary key, 
		/// if not set to null or zero.</param>
		/// <returns>KeyInfo containing an "Empty Key"</returns>
		public static KeyInfo<KEY_TYPE> GetEmptyKey(KEY_TYPE defaultValue)
		{
			if (s_EmptyKey == null)
				s_EmptyKey = new KeyInfo<KEY_TYPE>(defaultValue);
			return s_EmptyKey;
		}
		#endregion

		#region operators

		/// <summary>
		/// The equality operator.  Defined so that this is convenient for client 
		/// code to test for equality
		/// </summary>
		/// <returns>True if equal</returns>
		public static bool operator ==(KeyInfo<KEY_TYPE> obj1, KeyInfo<KEY_TYPE> obj2)
		{
			if (Object.ReferenceEquals(obj1, null) &&
				Object.ReferenceEquals(obj2, null))
			{
				return true;
			}
			if (Object.ReferenceEquals(obj1, null) &&
				!Object.ReferenceEquals(obj2, null))
				return false;
			return obj1.Equals(obj2);
		}

		/// <summary>
		/// The inequality operator.  Defined so that this is convenient for client 
		/// code to test for inequality
		/// </summary>
		/// <returns>True if not equal</returns>
		public static bool operator !=(KeyInfo<KEY_TYPE> obj1, KeyInfo<KEY_TYPE> obj2)
		{
			if (Object.ReferenceEquals(obj1, null) &&
				Object.ReferenceEquals(obj2, null))
			{
				return false;
			}
			if (Object.ReferenceEquals(obj1, null) &&
				!Object.ReferenceEquals(obj2, null))
				return true;
			return !obj1.Equals(obj2);
		}

		#endregion

		#region private fields

		/// <summary> 
		/// Singleton created to indicate that the key has not been set. 
		/// </summary> 
		private static KeyInfo<KEY_TYPE> s_EmptyKey;

		/// <summary>
		/// Stores the primary key of the entity defined by <see cref="Guid">GUID</see>
		/// for this instance of KeyInfo
		/// </summary>
		private readonly KEY_TYPE m_key;

		#endregion
    }

}
