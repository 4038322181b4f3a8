namespace LorriTo.Globals
{
    /// <summary>
    /// LanguageCode contains key values for providing user-interface in a specific language
    /// </summary>
    public class LanguageCode
    {
        public const int English = 0;

        public const int Spanish = 1;

        public const int French = 2;
    }
}
