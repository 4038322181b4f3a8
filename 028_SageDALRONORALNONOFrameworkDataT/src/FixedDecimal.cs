/*
 * Abstract base that wraps one decimal, rounded once at construction to a precision that each
 * subclass supplies. All arithmetic and comparison operators act on the raw decimals and return
 * decimal or bool, so mixing subclasses works by value alone: a Currency of 5 equals a Quantity of
 * 5. Equality, hashing, formatting and the supported IConvertible conversions all pass through to
 * the wrapped decimal. Any rounding after construction is left to the subclass conversions that
 * turn a decimal result back into a typed value.
 */
using System;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// Base for decimal values rounded to a fixed precision
	/// </summary>
	public abstract class FixedDecimal : IConvertible
	{
		#region Fields

		/// <summary>
		/// The value for the fixed decimal
		/// </summary>
		protected decimal m_value;

		#endregion

		#region Constructors & Destructor

		/// <summary>
		/// Non-parameterized constructor
		/// </summary>
		protected FixedDecimal()
		{
			// Zero with a scale of one, so ToString gives "0.0" rather than "0"; this value is not
			// rounded to Precision.
			m_value = new decimal(0, 0, 0, false, 1);
		}

		/// <summary>
		/// General constructor which will set the m_value using the passed precision
		/// </summary>
		protected FixedDecimal(decimal theValue, int thePrecision)
		{
			// Rounds half to even and only ever removes places: 1.005 at precision 2 gives 1.00,
			// and 2.5 stays "2.5" rather than becoming "2.50". A precision outside 0 to 28 throws
			// ArgumentOutOfRangeException.
			m_value = decimal.Round(theValue, thePrecision);
		}

		#endregion

		#region Operators

		/// <summary>
		/// The result is not rounded: 1.25 * 1.25 yields 1.5625 until it is assigned to a subclass.
		/// Both operands must be non-null.
		/// </summary>
		public static decimal operator + (FixedDecimal lhs, FixedDecimal rhs)
		{
			return lhs.m_value + rhs.m_value;
		}

		public static decimal operator - (FixedDecimal lhs, FixedDecimal rhs)
		{
			return lhs.m_value - rhs.m_value;
		}

		public static decimal operator * (FixedDecimal lhs, FixedDecimal rhs)
		{
			return lhs.m_value * rhs.m_value;
		}

		/// <summary>
		/// A zero divisor throws DivideByZeroException.
		/// </summary>
		public static decimal operator / (FixedDecimal lhs, FixedDecimal rhs)
		{
			return lhs.m_value / rhs.m_value;
		}

        public static decimal operator %(FixedDecimal lhs, FixedDecimal rhs)
		{
			return lhs.m_value % rhs.m_value;
		}

		public static bool operator < (FixedDecimal lhs, FixedDecimal rhs)
		{
			return(lhs.m_value < rhs.m_value);
		}

		public static bool operator <= (FixedDecimal lhs, FixedDecimal rhs)
		{
			return(lhs.m_value <= rhs.m_value);
		}

		public static bool operator > (FixedDecimal lhs, FixedDecimal rhs)
		{
			return (lhs.m_value > rhs.m_value);
		}

		public static bool operator >= (FixedDecimal lhs, FixedDecimal rhs)
		{
			return(lhs.m_value >= rhs.m_value);

		}

		/// <summary>
		/// Two nulls are equal, and one null against one value is unequal. Values are then compared
		/// without regard to scale, so 1.0 equals 1.00.
		/// </summary>
		public static bool operator == (FixedDecimal lhs, FixedDecimal rhs)
		{
			if (object.ReferenceEquals(lhs, null) && object.ReferenceEquals(rhs, null))
			{
				return true;
			}

			if (object.ReferenceEquals(lhs, null) || object.ReferenceEquals(rhs, null))
			{
				return false;
			}

			return lhs.m_value == rhs.m_value;
		}

		public static bool operator != (FixedDecimal lhs, FixedDecimal rhs)
		{
			return !(lhs == rhs);
		}

		#endregion
		
		#region Implemented Interfaces and Overridden Methods

		#region Object
		/// <summary>
		/// A boxed decimal is compared directly, but any other type, such as a boxed int 5, becomes
		/// null through the cast and gives false.
		/// </summary>
		public override bool Equals(object obj)
		{
			if (obj is decimal)
			{
				return m_value == (decimal)obj;
			}
			else
			{
				return (this == (obj as FixedDecimal));
			}
		}

		/// <summary>
		/// decimal hashes equal values such as 1.0 and 1.00 alike, which keeps this consistent with
		/// Equals.
		/// </summary>
		public override int GetHashCode()
		{
			return m_value.GetHashCode();
		}
		
		#endregion

		#region IConvertible

		/// <summary>
		/// Only the decimal, double, int, single, string and ToType conversions are supported, and
		/// every other conversion throws.
		/// </summary>
		bool IConvertible.ToBoolean(IFormatProvider provider)
		{
			throw new InvalidCastException();
		}

		byte IConvertible.ToByte(IFormatProvider provider)
		{
			throw new InvalidCastException();
		}

		char IConvertible.ToChar(IFormatProvider provider)
		{
			throw new InvalidCastException();
		}

		DateTime IConvertible.ToDateTime(IFormatProvider provider)
		{
			throw new InvalidCastException();
		}

		sbyte IConvertible.ToSByte(IFormatProvider provider)
		{
			throw new InvalidCastException();
		}

		short IConvertible.ToInt16(IFormatProvider provider)
		{
			throw new InvalidCastException();
		}

		long IConvertible.ToInt64(IFormatProvider provider)
		{
			throw new InvalidCastException();
		}

		ushort IConvertible.ToUInt16(IFormatProvider provider)
		{
			throw new InvalidCastException();
		}

		uint IConvertible.ToUInt32(IFormatProvider provider)
		{
			throw new InvalidCastException();
		}

		ulong IConvertible.ToUInt64(IFormatProvider provider)
		{
			throw new InvalidCastException();
		}

		public TypeCode GetTypeCode()
		{
			return TypeCode.Object;
		}

		decimal IConvertible.ToDecimal(IFormatProvider provider)
		{
			return(Convert.ToDecimal(m_value));
		}

		double IConvertible.ToDouble(IFormatProvider provider)
		{
			return(Convert.ToDouble(m_value));
		}

		int IConvertible.ToInt32(IFormatProvider provider)
		{
			// Convert.ToInt32 rounds half to even and throws OverflowException outside the int
			// range.
			return(Convert.ToInt32(m_value));
		}

		float IConvertible.ToSingle(IFormatProvider provider)
		{
			return(Convert.ToSingle(m_value));
		}

		string IConvertible.ToString(IFormatProvider provider)
		{
			return(ToString());
		}

		object IConvertible.ToType(Type conversionType, IFormatProvider provider)
		{
			// The provider is not passed on, so ChangeType converts the raw decimal with its own
			// defaults.
			return(Convert.ChangeType(m_value, conversionType));
		}

		#endregion
		
		#region IFormattable
		/// <summary>
		/// Keeps the stored scale and uses the current culture, so 2.5 prints as "2.5".
		/// </summary>
		public override string ToString()
		{
			return(m_value.ToString());
		}

		public string ToString(string format)
		{
			return(m_value.ToString(format));
		}

		public string ToString(IFormatProvider provider)
		{
			return(m_value.ToString(provider));
		}

		public string ToString(string format, IFormatProvider provider)
		{
			return(m_value.ToString(format, provider));
		}
		#endregion

		#region Properties

		/// <summary>
		/// Returns the decimal value that is being stored internally by the type
		/// </summary>
		protected decimal Value
		{
			// Assigns without rounding, so a value set here can carry more places than Precision.
			set
			{
				m_value = value;
			}

			get
			{
				return (m_value);
			}
		}

		/// <summary>
		/// IConvert precision value
		/// </summary>
		public abstract int Precision
		{
			get;
		}
		#endregion

		#endregion
	}
}
