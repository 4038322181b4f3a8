namespace LorriTo.Globals
{
    /// <summary>
    /// CountryCode contains key values for the supported countries and regions
    /// </summary>
    public class CountryCode
    {
        public const int CANADA = 1;
        public const int USA = 2;
        public const int FRCANADA = 3;
        public const int AUSTRALIA = 5;
        public const int INDIA = 6;
        public const int AFRICA = 7;
        public const int UNITEDKINGDOM = 8;
        public const int OTHERCOUNTRY = 9;
        public const int ASIA = 10;
    }
}
