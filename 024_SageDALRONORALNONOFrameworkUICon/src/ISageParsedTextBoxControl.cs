using System;
using System.Windows.Forms;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
    /// <summary>
    /// Provides textbox properties and methods for a control that combines text prompts, formatting,
    /// and textbox with the ability to parse numeric inputs.
    /// </summary>
    public interface ISageParsedTextBoxControl<T> : ISageParsedTextBox<T>,
      ISageTextBoxControl where T : struct, IComparable<T> {
      /// <summary>
      /// Gets or sets the value for the control.
      /// </summary>
      T Value { get; set; }
      /// <summary>
      /// Gets or sets the value for the control, returning null if the control's value is empty.
      /// </summary>
      T? NullableValue { get; set; }
    }
}
