/*
 * Quantity stores a decimal rounded to the precision held in a static field that all instances
 * share. Conversions from int, decimal, double, float and string all go through the decimal
 * constructor, which rounds in FixedDecimal. Arithmetic on quantities yields an unrounded decimal,
 * which is rounded again only through the implicit conversion back to Quantity.
 */
using System;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// Quantity rounded to the quantity precision
	/// </summary>
	public class Quantity:FixedDecimal
	{
		#region Fields

		/// <summary>
		/// Taken at construction, so a later change does not re-round existing quantities, although
		/// their Precision property follows the new value.
		/// </summary>
		private static int S_QuantityPrecision = 2;

		#endregion
		#region Constructors & Destructor
		/// <summary>
		/// Constructor
		/// </summary>
		public Quantity()
		{ }

		/// <summary>
		/// Assigned constructor
		/// </summary>
		public Quantity(decimal theValue) : base(theValue, S_QuantityPrecision)
		{ }


		#endregion

		#region Operators

		#region Integer cast
		static public implicit operator Quantity(int theValue)
		{
			return new Quantity(theValue);
		}

		static public explicit operator int(Quantity theQuantity)
		{
			// Rounds half to even before casting, so 1.5 gives 2 and 2.5 gives 2.
			return (int)decimal.Round(theQuantity.m_value, 0);
		}

		#endregion
		#region Decimal cast
		static public implicit operator Quantity(decimal theValue)
		{
			return new Quantity(theValue);
		}

		static public implicit operator decimal(Quantity theQuantity)
		{
			return theQuantity.m_value;
		}

		#endregion
		#region Double cast
		static public explicit operator Quantity(double theValue)
		{
			// Casting a double to decimal throws OverflowException for NaN, infinity or a
			// magnitude beyond the decimal range.
			return new Quantity((decimal)theValue);
		}

		static public explicit operator double(Quantity theQuantity)
		{
			return (double)theQuantity.m_value;
		}

		#endregion
		#region Float cast
		static public explicit operator Quantity(float theValue)
		{
			return new Quantity((decimal)theValue);
		}

		static public explicit operator float(Quantity theQuantity)
		{
			return (float) theQuantity.m_value;
		}

		#endregion

		#region String cast
		static public implicit operator Quantity(string theValue)
		{
			return new Quantity(decimal.Parse(theValue));
		}

		#endregion

		#endregion

		#region Properties

		public override int Precision
		{
			get { return S_QuantityPrecision; }
		}

		/// <summary>
		/// Current Quantity Precision as specified in RALNONO Bootstrap file
		/// </summary>
		public static int QuantityPrecision
		{
			get { return S_QuantityPrecision; }
			// There is no range check here. A value outside 0 to 28 only fails later, when
			// decimal.Round throws during construction.
			set { S_QuantityPrecision = value; 
		}
		}
		#endregion
	}
}
