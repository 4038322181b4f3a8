namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Provides three options for formatting an integer value.
    /// </summary>
    public enum IntegerFormatMode
    {
        Unformatted, // No formatting
        Numeric, // Integer
        Custom
    }
}
