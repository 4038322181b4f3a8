namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    public interface ISageDecimalEdit : ISageSignedNumericEdit, ISageNumericEdit<decimal>
    {
        /// <summary>
        /// This enum determines how the number is shown to the user once it has lost focus (i.e. how it is displayed).
        /// </summary>
        DecimalFormatMode DisplayFormatMode { get; set; }
        /// <summary>
        /// This enum determines how the number is shown to the user while they are editing (i.e. how it is shown when it has focus).
        /// </summary>
        DecimalFormatMode EditFormatMode { get; set; }
        /// <summary>
        /// When AutoDecimalPosition is nonzero, the number which the user enters is truncated after this many characters following the decimal
        /// point. For example, if it is set to 2, then 123.456 becomes 123.45. This property has no effect if it is zero.
        /// </summary>
        uint AutoDecimalPosition { get; set; }
    }
}
