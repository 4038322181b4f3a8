// Stand-in for the host accounting program's LorriTo.Common.Money: an amount in a currency, kept to the
// currency's decimal places.
using System;
using System.Globalization;
using LorriTo.Domain.Entities;

namespace LorriTo.Common
{
    public struct Money
    {
        private readonly double m_amount;
        private readonly CurrencyInfo m_currency;

        public Money(double amount, CurrencyInfo currency)
        {
            m_currency = currency;
            m_amount = Math.Round(amount, currency == null ? 2 : currency.DecPlace, MidpointRounding.AwayFromZero);
        }

        public double Amount
        {
            get { return m_amount; }
        }

        public CurrencyInfo Currency
        {
            get { return m_currency; }
        }

        /// <summary>The amount with the given number of decimals, followed by the currency's code when asked.</summary>
        public string ToString(int decimals, bool withCurrency)
        {
            string text = m_amount.ToString("F" + decimals, CultureInfo.InvariantCulture);
            return withCurrency && m_currency != null ? text + " " + m_currency.CurrCode : text;
        }

        public override string ToString()
        {
            return ToString(m_currency == null ? 2 : m_currency.DecPlace, true);
        }
    }
}
