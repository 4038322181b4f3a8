using System;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.UI.Binding
{
    /// <summary>
    /// Binding methods and properties for the ISageBindableDateTimePicker control.
    /// </summary>
    public interface ISageBindableDateTimePicker
    {
        DateTime? MaxDate { get; set; }
        DateTime? MinDate { get; set; }
        DateTime? NullableValue { get; set; }
        event EventHandler NullableValueChanged;
        DateTime Value { get; set; }
        event EventHandler ValueChanged;
    }
}
