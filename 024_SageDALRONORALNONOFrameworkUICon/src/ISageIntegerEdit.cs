namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    public interface ISageIntegerEdit
    {
        /// <summary>
        /// This enum determines how the number is shown to the user once it has lost focus (i.e. how it is
        /// formatted for displaying).
        /// </summary>
        IntegerFormatMode DisplayFormatMode { get; set; }

        /// <summary>
        /// This enum determines how the number is formatted to the user while they have focus (i.e. how it is formatted
        /// for editing).
        /// </summary>
        IntegerFormatMode EditFormatMode { get; set; }
    }
}
