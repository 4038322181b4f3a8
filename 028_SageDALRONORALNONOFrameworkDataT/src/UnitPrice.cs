/*
 * UnitPrice keeps a decimal rounded to a precision stored in a static field shared across all
 * instances. Every inbound conversion (int, decimal, double, float, string) builds through the
 * decimal constructor, so rounding happens in one place in FixedDecimal. Operators return plain
 * decimals, and those are rounded only when converted back to UnitPrice.
 */
using System;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// Unit price rounded to the unit price precision
	/// </summary>
	public class UnitPrice:FixedDecimal
	{

		#region Fields

		/// <summary>
		/// Read at construction, so an instance keeps the rounding it was built with even after
		/// this changes.
		/// </summary>
		private static int S_UnitPricePrecision = 2;
		
		#endregion

		#region Constructors & Destructor
		/// <summary>
		/// Constructor
		/// </summary>
		public UnitPrice()
		{ }

		/// <summary>
		/// Assigned constructor
		/// </summary>
		public UnitPrice(decimal theValue) : base(theValue, S_UnitPricePrecision)
		{ }

		#endregion

		#region Operators

		#region Integer cast

		static public implicit operator UnitPrice(int theValue)
		{
			return new UnitPrice(theValue);
		}

		static public explicit operator int(UnitPrice theUnitPrice)
		{
			// Half-to-even rounding happens before the cast, so 0.5 gives 0 and 1.5 gives 2;
			// values beyond the int range throw OverflowException.
			return (int)decimal.Round(theUnitPrice.m_value, 0);
		}

		#endregion

		#region Decimal cast

		static public implicit operator UnitPrice(decimal theValue)
		{
			return new UnitPrice(theValue);
		}

		static public implicit operator decimal(UnitPrice theUnitPrice)
		{
			return theUnitPrice.m_value;
		}

		#endregion

		#region Double cast

		static public explicit operator UnitPrice(double theValue)
		{
			return new UnitPrice((decimal)theValue);
		}

		static public explicit operator double(UnitPrice theUnitPrice)
		{
			return (double)theUnitPrice.m_value;
		}

		#endregion

		#region Float cast
		static public explicit operator UnitPrice(float theValue)
		{
			// A float-to-decimal cast keeps at most about seven significant digits before the
			// constructor rounds to precision.
			return new UnitPrice((decimal)theValue);
		}

		static public explicit operator float(UnitPrice theUnitPrice)
		{
			return (float)theUnitPrice.m_value;
		}

		#endregion

		#region String cast

		static public implicit operator UnitPrice(string theValue)
		{
			// Parsing follows the current culture, and null or badly formed text throws before a
			// UnitPrice exists.
			return new UnitPrice(decimal.Parse(theValue));
		}
		#endregion

		#endregion

		#region Properties

		public override int Precision
		{
			get{return(S_UnitPricePrecision);}
		}

		/// <summary>
		/// Current UnitPrice Precision as specified in RALNONO Bootstrap file
		/// </summary>
		public static int UnitPricePrecision
		{
			get { return S_UnitPricePrecision; }
			// The value is accepted as given. Out-of-range values surface only when the next
			// construction calls decimal.Round.
			set { S_UnitPricePrecision = value; }
		}

		#endregion
	}
}
