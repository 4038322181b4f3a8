/*
 * Defines integer codes for regional editions and UI languages. SimplyConstants compares the
 * country code from an embedded resource and the language code from the registry against these
 * values.
 */
namespace LogSubmitter
{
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

    public class LanguageCode
    {
        public const int English = 0;
        public const int Spanish = 1;
        public const int French = 2;
    }
}
