using System;

namespace Sage.DALRONO.RALNONO.Framework.Common
{
	/// <summary>
	/// Holds two values in the pair.
	/// </summary>
	public struct ValuePair
	{
		/// <summary>
		/// Represents an empty value pair.
		/// </summary>
		public static readonly ValuePair Empty = new ValuePair( null, null );

		private object m_first;
		private object m_second;

		/// <summary>
		/// Copy constructor.
		/// </summary>
		/// <param name="other"></param>
		public ValuePair( ValuePair other )
		{
			m_first = other.m_first;
			m_second = other.m_second;
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="first">The first value.</param>
		/// <param name="second">The second value.</param>
		public ValuePair( object first, object second )
		{
			m_first = first;
			m_second = second;
		}

		/// <summary>
		/// Gets or sets the value of the first item.
		/// </summary>
		public object First
		{
			get { return m_first; }
			set { m_first = value; }
		}

		/// <summary>
		/// Gets or sets the value of the second item.
		/// </summary>
		public object Second
		{
			get { return m_second; }
			set { m_second = value; }
		}

		/// <summary>
		/// Determines whether the specified object is equal to this one.
		/// </summary>
		/// <param name="obj">The object to test.</param>
		/// <returns>True if the two are equal, False if not.</returns>
		public override bool Equals( object obj )
		{
			if ( !( obj is ValuePair ) )
			{
				return false;
			}

			ValuePair pair = ( ValuePair )obj;
			return Object.Equals( m_first, pair.m_first ) && Object.Equals( m_second, pair.m_second );
		}

		/// <summary>
		/// Computes the hash code for this object.
		/// </summary>
		/// <returns>The computed hash code.</returns>
		public override int GetHashCode()
		{
			int ret = 0;

			// accumulate the hash codes of the two values
			if ( m_first != null )
			{
				ret ^= m_first.GetHashCode();
			}

			if ( m_second != null )
			{
				ret ^= m_second.GetHashCode();
			}

			return ret;
		}
	}
}
