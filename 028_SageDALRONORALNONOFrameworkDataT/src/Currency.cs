/*
 * Currency holds a decimal rounded to a precision kept in one static field that every instance
 * shares. Each conversion into Currency, whether from int, decimal, double, float or string, ends
 * in the decimal constructor, which rounds through the FixedDecimal base. The arithmetic operators
 * inherited from FixedDecimal return a plain decimal, so a result is rounded again only when it is
 * converted back into Currency.
 */
using System;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	/// <summary>
	/// Monetary amount rounded to the currency precision
	/// </summary>
	public class Currency : FixedDecimal
	{
		#region Fields

		/// <summary>
		/// Read when each instance is built, so changing it leaves existing values rounded as they
		/// were while their Precision reports the new figure.
		/// </summary>
		private static int S_CurrencyPrecision = 2;

		#endregion
		#region Constructors & Destructor
		/// <summary>
		/// Constructor
		/// </summary>
		public Currency()
		{ }

		/// <summary>
		/// Assigned constructor
		/// </summary>
		public Currency(decimal theValue)
			: base(theValue, S_CurrencyPrecision)
		{ }


		#endregion

		#region Operators

		#region Integer cast
		static public implicit operator Currency(int theValue)
		{
			return new Currency(theValue);
		}

		static public explicit operator int(Currency theCurrency)
		{
			// Rounds half to even before the cast, so 2.50 gives 2 and 3.50 gives 4; a value
			// outside the int range throws OverflowException.
			return (int)decimal.Round(theCurrency.m_value, 0);
		}

		#endregion

		#region Decimal cast

		static public implicit operator Currency(decimal theValue)
		{
			return new Currency(theValue);
		}

		static public implicit operator decimal(Currency theCurrency)
		{
			return theCurrency.m_value;
		}

		#endregion

		#region Double cast

		static public explicit operator Currency(double theValue)
		{
			return new Currency((Decimal)theValue);
		}

		static public explicit operator double(Currency theCurrency)
		{
			return (Double)theCurrency.m_value;
		}

		#endregion

		#region Float cast

		static public explicit operator Currency(float theValue)
		{
			return new Currency((Decimal)theValue);
		}

		static public explicit operator float(Currency theCurrency)
		{
			return (float)theCurrency.m_value;
		}

		#endregion

		#region String cast

		static public implicit operator Currency(string theValue)
		{
			// decimal.Parse uses the current culture and throws on null or malformed text, before
			// any rounding happens.
			return new Currency(decimal.Parse(theValue));
		}

		#endregion

		#endregion

		#region Properties

		public override int Precision
		{
			get { return S_CurrencyPrecision; }
		}

		/// <summary>
		/// Current Currency Precision as specified in RALNONO Bootstrap file
		/// </summary>
		public static int CurrencyPrecision
		{
			get { return S_CurrencyPrecision; }
			set { S_CurrencyPrecision = value; }
		}
		#endregion
	}
}
