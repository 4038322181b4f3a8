// Stand-in for the host accounting program's Simply.Domain.Utility.SimplyFormat: an address as the five
// lines of an address block.
using LorriTo.Domain.Entities;

namespace Simply.Domain.Utility
{
    public static class SimplyFormat
    {
        /// <summary>Street 1, street 2, "city province", postal code, and the country when asked for.</summary>
        public static string[] FormatAddresslines(IAddress address, bool withCountry)
        {
            string cityLine = (address.City ?? string.Empty).Trim();
            if (!string.IsNullOrEmpty(address.ProvState))
            {
                cityLine = (cityLine + " " + address.ProvState.Trim()).Trim();
            }
            return new string[]
            {
                address.Street1 ?? string.Empty,
                address.Street2 ?? string.Empty,
                cityLine,
                address.PostalZip ?? string.Empty,
                withCountry ? address.Country ?? string.Empty : string.Empty
            };
        }
    }
}
