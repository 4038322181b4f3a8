namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Determines if the numeric format is to be shown using a formatter for Numeric, Currency, or Custom formats.
    /// </summary>
    public enum DecimalFormatMode
    {
        Numeric, // format decimal values with .ToString();
        Currency, // format currency values with .ToString("c");
        Custom
    }
}
